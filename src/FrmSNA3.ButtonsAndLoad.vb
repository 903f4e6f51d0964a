' Handles the buttons, keys and load of a three-grid stock document form (DG1, DG2, DG3) that
' supports an assembly mode ("تجميع") and a correction mode ("تصحيح"). Grid columns are used by
' index: 2 is the code, 3 the name, 8 the quantity, 9 the type, 10 the unit price and 11 the line
' total, and each edit ends with SumNumbers for the affected grid. New, Make and Exit share a
' Yes/No/Cancel prompt that can save through S_Save first, and they continue only while the shared
' Ok flag stays True. Values pass to other dialogs through shared globals such as T_NumRec and
' PassGo.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scales every nonzero quantity in DG1 and DG2 by a whole factor the user types. The DG2 row
    ''' count gates the whole action, including the DG1 pass.
    ''' </summary>
    Private Sub CmdQty2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty2.Click
        ' With Resume Next, any failing statement is skipped and the loop carries on with the next
        ' cell or row.
        On Error Resume Next
        If DG2.RowCount > 0 Then
            ' A cancelled or non-numeric input gives Val 0, and the If below then leaves both
            ' grids untouched.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j <> 0 Then
                Dim I1 As Integer
                Dim I2 As Integer
                With DG1
                    For I1 = 0 To .RowCount - 1
                        If Val(.Item(8, I1).Value) <> 0 Then
                            .Item(8, I1).Value = Val(.Item(8, I1).Value) * j
                            ' When a price exists, the total is rebuilt from it: qty 3, price 2.5,
                            ' factor 2 gives qty 6 and total 15. When the price is 0, the price is
                            ' derived from the existing total instead: total 12 and new qty 6 give
                            ' price 2.
                            If Val(.Item(10, I1).Value) <> 0 Then
                                .Item(11, I1).Value = Math.Round(Val(.Item(8, I1).Value) * Val(.Item(10, I1).Value), Users_Digits)
                            Else
                                If Val(.Item(8, I1).Value) <> 0 Then
                                    .Item(10, I1).Value = Math.Round(Val(.Item(11, I1).Value) / Val(.Item(8, I1).Value), Users_Digits)
                                End If
                            End If
                        End If
                    Next
                End With
                With DG2
                    For I2 = 0 To .RowCount - 1
                        If Val(.Item(8, I2).Value) <> 0 Then
                            .Item(8, I2).Value = Val(.Item(8, I2).Value) * j
                            If Val(.Item(10, I2).Value) <> 0 Then
                                .Item(11, I2).Value = Math.Round(Val(.Item(8, I2).Value) * Val(.Item(10, I2).Value), Users_Digits)
                            Else
                                If Val(.Item(8, I2).Value) <> 0 Then
                                    .Item(10, I2).Value = Math.Round(Val(.Item(11, I2).Value) / Val(.Item(8, I2).Value), Users_Digits)
                                End If
                            End If
                        End If
                    Next
                End With
                ' Totals are refreshed for both grids because both were changed.
                SumNumbers(1)
                SumNumbers(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same quantity scaling to DG3 alone, with the same rules for price and total.
    ''' </summary>
    Private Sub CmdQty3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty3.Click
        On Error Resume Next
        If DG3.RowCount > 0 Then
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j <> 0 Then
                Dim I1 As Integer
                With DG3
                    For I1 = 0 To .RowCount - 1
                        If Val(.Item(8, I1).Value) <> 0 Then
                            .Item(8, I1).Value = Val(.Item(8, I1).Value) * j
                            If Val(.Item(10, I1).Value) <> 0 Then
                                .Item(11, I1).Value = Math.Round(Val(.Item(8, I1).Value) * Val(.Item(10, I1).Value), Users_Digits)
                            Else
                                If Val(.Item(8, I1).Value) <> 0 Then
                                    .Item(10, I1).Value = Math.Round(Val(.Item(11, I1).Value) / Val(.Item(8, I1).Value), Users_Digits)
                                End If
                            End If
                        End If
                    Next
                End With
                SumNumbers(3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports the rows picked in the FrmExcelA dialog into DG1. The import runs only when that
    ''' dialog returns Yes.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        On Error Resume Next

        Dim ExcelA As New FrmExcelA
        If ExcelA.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            Dim I1, I2 As Integer

            ' The first new row goes just below the current row, or at index 0 when the grid is
            ' empty.
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If

            For I1 = 0 To ExcelA.DG.RowCount - 1
                ' The insert index moves on after each import, so the imported rows keep their
                ' source order in one consecutive block. With an empty grid, the first row goes to
                ' 0 and the next to 1.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If

                ' Source column j fills the j-th visible grid column, so hidden columns are
                ' skipped. If grid column 0 is hidden, source column 0 lands in grid column 1.
                j = 0
                For I2 = 0 To DG1.ColumnCount - 1
                    If DG1.Columns.Item(I2).Visible = True Then
                        ' An empty source cell makes ToString fail; under Resume Next that
                        ' assignment is skipped and the grid cell is left blank.
                        DG1.Item(I2, i).Value = ExcelA.DG.Item(j, I1).Value.ToString
                        j = j + 1
                    End If
                Next I2

                ' Lets the form repaint and handle input between rows of a large import.
                Application.DoEvents()
            Next I1

            SumNumbers(1)

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Performs the same Excel import as CmdXls1, but for DG2, and recomputes DG2's totals.
    ''' </summary>
    Private Sub CmdXls2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2.Click
        On Error Resume Next

        Dim ExcelA As New FrmExcelA
        If ExcelA.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            Dim I1, I2 As Integer

            If DG2.RowCount = 0 Then
                i = 0
            Else
                i = DG2.CurrentRow.Index
            End If

            For I1 = 0 To ExcelA.DG.RowCount - 1
                If DG2.RowCount = 0 Then
                    DG2.Rows.Insert(0)
                Else
                    i = i + 1
                    DG2.Rows.Insert(i)
                End If

                j = 0
                For I2 = 0 To DG2.ColumnCount - 1
                    If DG2.Columns.Item(I2).Visible = True Then
                        DG2.Item(I2, i).Value = ExcelA.DG.Item(j, I1).Value.ToString
                        j = j + 1
                    End If
                Next I2

                Application.DoEvents()
            Next I1

            SumNumbers(2)

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Performs the same Excel import as CmdXls1, but for DG3, and recomputes DG3's totals.
    ''' </summary>
    Private Sub CmdXls3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3.Click
        On Error Resume Next

        Dim ExcelA As New FrmExcelA
        If ExcelA.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            Dim I1, I2 As Integer

            If DG3.RowCount = 0 Then
                i = 0
            Else
                i = DG3.CurrentRow.Index
            End If

            For I1 = 0 To ExcelA.DG.RowCount - 1
                If DG3.RowCount = 0 Then
                    DG3.Rows.Insert(0)
                Else
                    i = i + 1
                    DG3.Rows.Insert(i)
                End If

                j = 0
                For I2 = 0 To DG3.ColumnCount - 1
                    If DG3.Columns.Item(I2).Visible = True Then
                        DG3.Item(I2, i).Value = ExcelA.DG.Item(j, I1).Value.ToString
                        j = j + 1
                    End If
                Next I2

                Application.DoEvents()
            Next I1

            SumNumbers(3)

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Hands DG1 to ExpExcelA before showing it modally, so the export dialog works on this grid.
    ''' </summary>
    Private Sub CmdXls1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1_1.Click
        ExpExcelA.DG = DG1
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdXls2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2_1.Click
        ExpExcelA.DG = DG2
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdXls3_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3_1.Click
        ExpExcelA.DG = DG3
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The three field buttons share this handler. T_NumRec = 19 is the shared value set for
    ''' FrmFixedA, and PassGo tells whether that dialog was confirmed.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields1.Click, CmdFields2.Click, CmdFields3.Click
        T_NumRec = 19
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' After the field settings are reloaded, all three grids are resized and their first
            ' 15 headers (indexes 0 to 14) are copied from Caption2_List. The list therefore needs
            ' at least 15 entries, and this handler has no error trap if it has fewer.
            Get_Fields()

            DG_Size(1)
            DG_Size(2)
            DG_Size(3)

            Dim I1 As Integer
            For I1 = 0 To 14
                DG1.Columns.Item(I1).HeaderText = Caption2_List.Items.Item(I1)
                DG2.Columns.Item(I1).HeaderText = Caption2_List.Items.Item(I1)
                DG3.Columns.Item(I1).HeaderText = Caption2_List.Items.Item(I1)
            Next I1
        End If
    End Sub

    ''' <summary>
    ''' Compacts DG1: an ascending sort on the name column puts blank names at the top, so the loop
    ''' only ever tests row 0. It removes that row until a named row comes up, then appends 50 empty
    ''' rows for entry.
    ''' </summary>
    Private Sub CmdRef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef1.Click
        On Error Resume Next
        DG1.Sort(DG1.Columns.Item(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim I1 As Integer
        For I1 = 0 To DG1.RowCount - 1
            ' The loop bound is fixed when the loop starts. Exit For stops it at the first
            ' non-blank name, so named rows are never removed.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount = DG1.RowCount + 50

        SumNumbers(1)
    End Sub

    ''' <summary>
    ''' Performs the same sort, blank-row removal and 50-row padding as CmdRef1, but on DG2.
    ''' </summary>
    Private Sub CmdRef2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef2.Click
        On Error Resume Next
        DG2.Sort(DG2.Columns.Item(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim I1 As Integer
        For I1 = 0 To DG2.RowCount - 1
            If DG2.Item(3, 0).Value = "" Or DG2.Item(3, 0).Value Is Nothing Then
                DG2.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG2.RowCount = DG2.RowCount + 50

        SumNumbers(2)
    End Sub


    ''' <summary>
    ''' Loads the saved document's Stock_F_G rows for NumRec into DS and prints them. Report 62 is
    ''' used in correction mode, report 61 otherwise.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        If NoInv.Text = "تصحيح" Then
            ClassReportA.Print_Crystal(DS, 62, True)
            ' DS is cleared after printing so these rows do not carry over into the next use of
            ' the shared DataSet.
            DS.Clear()
        Else
            ClassReportA.Print_Crystal(DS, 61, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset to True and checked again after the optional save, so a blank document is
        ' opened only if Ok is still True at that point.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' Question plus OkCancel plus AbortRetryIgnore adds up to the Yes/No/Cancel button
            ' set, so the result is 6 for Yes, 7 for No and 2 for Cancel. Cancel leaves before the
            ' cursor changes, and No skips the save.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        If Ok = True Then
            ' NumRec = 0 marks the card as a new, unsaved record before Fill_Card rebuilds the
            ' form.
            New_Edit(15) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts a new assembly-mode document using the same save prompt as CmdNew. It resets the
    ''' header fields directly instead of going through Fill_Card.
    ''' </summary>
    Private Sub CmdMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMake.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        If Ok = True Then
            New_Edit(15) = True
            NumRec = 0
            ' tNoInv is kept in step with the mode text shown in NoInv.
            tNoInv = "تجميع"
            NoInv.Text = tNoInv
            TSale.Text = Users_PurPrice
            NumInv.Text = ""
            SDate.Value = Now.Date
            Send = False
            SP.Checked = False
            Audit.Checked = False
            ' This runs only after NoInv and NumInv have been set, because it receives their
            ' current values along with NumB, and the title built next shows NumB.
            Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            Text = "تجميع وتفكيك المواد / " & Users_UserName & " - جديد - " & NumB
            Majed()
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' In correction mode, rebuilds DG3 from the stock balances after the user confirms. In any
    ''' other mode, it opens FrmSEA4 for the saved record.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        If NoInv.Text = "تصحيح" Then
            Dim Stock As DataTable = New DataTable
            If MsgBox("هل أنت متأكد من التصحيح ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                Cursor = Cursors.WaitCursor
                Dim I1 As Integer
                Dim CNumb1, CNumb2 As Double
                Dim I2 As Integer
                With DG3
                    ' Always removing row 0, once per starting row, empties the grid whatever its
                    ' size.
                    For I1 = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next I1

                    ' The error state is cleared so the Err.Number check below reflects only the
                    ' query, which runs under Resume Next.
                    Err.Clear()
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Selects inventory-type ("مخزنية") items whose NumType is above 1 and
                        ' where either stock field is nonzero, ordered by group, code and stock.
                        GSQLCmd = New SqlClient.SqlCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", GSQLConnection)
                        GDR = GSQLCmd.ExecuteReader()
                        Stock.Load(GDR)
                        GDR.Close()
                        ' Each branch sets i to -1 so the first added row gets index 0.
                        i = -1
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd = New OleDb.OleDbCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", AccessConnection)
                        AccessDR = AccessCmd.ExecuteReader()
                        Stock.Load(AccessDR)
                        AccessDR.Close()
                        i = -1
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd = New MySqlCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", MySQLConnection)
                        MyDR = MySQLCmd.ExecuteReader()
                        Stock.Load(MyDR)
                        MyDR.Close()
                        i = -1
                    End If
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                        Cursor = Cursors.Default
                        Exit Sub
                    End If

                    For I2 = 0 To Stock.Rows.Count - 1
                        ' Negative SNumNow2 case: CNumb2 is the ceiling of |SNumNow2| / SNumType.
                        ' With -25 and 12, the remainder 1 lifts 25\12 = 2 to 3. The quantity
                        ' becomes minus the smaller of CNumb2 and SNumNow1, so SNumNow1 = 10 gives
                        ' -3 and SNumNow1 = 2 gives -2.
                        If Val(Stock.Rows.Item(I2).Item("SNumNow2").ToString) < 0 Then
                            .RowCount = .RowCount + 1
                            i = i + 1
                            CNumb1 = Math.Abs(Val(Stock.Rows.Item(I2).Item("SNumNow2").ToString)) Mod Val(Stock.Rows.Item(I2).Item("SNumType").ToString)
                            ' Both operands are rounded to whole numbers before the \ operator, so
                            ' the division drops any fraction.
                            CNumb2 = CDec(Math.Round(Math.Abs(Val(Stock.Rows.Item(I2).Item("SNumNow2").ToString)), 0) \ CDec(Math.Round(Val(Stock.Rows.Item(I2).Item("SNumType").ToString), 0)))
                            If CNumb1 <> 0 Then CNumb2 = CNumb2 + 1
                            .Item(0, i).Value = Stock.Rows.Item(I2).Item("SStock").ToString
                            .Item(1, i).Value = Stock.Rows.Item(I2).Item("SSGroup").ToString
                            .Item(2, i).Value = Stock.Rows.Item(I2).Item("SCode").ToString
                            .Item(3, i).Value = Stock.Rows.Item(I2).Item("SNameA").ToString
                            .Item(4, i).Value = Stock.Rows.Item(I2).Item("SSerial1").ToString
                            .Item(6, i).Value = Stock.Rows.Item(I2).Item("SMensure").ToString
                            .Item(7, i).Value = Stock.Rows.Item(I2).Item("SColor").ToString
                            If Val(Stock.Rows.Item(I2).Item("SNumNow1").ToString) > CNumb2 Then
                                .Item(8, i).Value = -Math.Round(CNumb2, Users_Digits)
                            Else
                                .Item(8, i).Value = -Math.Round(Val(Stock.Rows.Item(I2).Item("SNumNow1").ToString), Users_Digits)
                            End If
                            .Item(9, i).Value = Stock.Rows.Item(I2).Item("SType1").ToString
                            ' The price comes from Get_UPrice using the row's code, its type and
                            ' the sale kind in TSale, and the total is quantity times price
                            ' rounded to Users_Digits.
                            .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money, True)
                            .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                            ' Rows whose quantity works out to 0 are dropped, and i steps back so
                            ' the next item reuses that index.
                            If Val(.Item(8, i).Value) = 0 Then
                                .Rows.RemoveAt(i)
                                i = i - 1
                            End If
                        ElseIf Val(Stock.Rows.Item(I2).Item("SNumNow1").ToString) < 0 Then
                            .RowCount = .RowCount + 1
                            i = i + 1
                            CNumb1 = Math.Abs(Val(Stock.Rows.Item(I2).Item("SNumNow1").ToString)) * Val(Stock.Rows.Item(I2).Item("SNumType").ToString)
                            .Item(0, i).Value = Stock.Rows.Item(I2).Item("SStock").ToString
                            .Item(1, i).Value = Stock.Rows.Item(I2).Item("SSGroup").ToString
                            .Item(2, i).Value = Stock.Rows.Item(I2).Item("SCode").ToString
                            .Item(3, i).Value = Stock.Rows.Item(I2).Item("SNameA").ToString
                            .Item(4, i).Value = Stock.Rows.Item(I2).Item("SSerial1").ToString
                            .Item(6, i).Value = Stock.Rows.Item(I2).Item("SMensure").ToString
                            .Item(7, i).Value = Stock.Rows.Item(I2).Item("SColor").ToString
                            If Val(Stock.Rows.Item(I2).Item("SNumNow2").ToString) >= CNumb1 Then
                                .Item(8, i).Value = Math.Round(Math.Abs(Val(Stock.Rows.Item(I2).Item("SNumNow1").ToString)), Users_Digits)
                            Else
                                .Item(8, i).Value = Math.Round((CDec(Math.Round(Val(Stock.Rows.Item(I2).Item("SNumNow2").ToString), 0) \ CDec(Math.Round(Val(Stock.Rows.Item(I2).Item("SNumType").ToString), 0)))), Users_Digits)
                            End If
                            .Item(9, i).Value = Stock.Rows.Item(I2).Item("SType1").ToString
                            .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money, True)
                            .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                            If Val(.Item(8, i).Value) = 0 Then
                                .Rows.RemoveAt(i)
                                i = i - 1
                            End If
                        End If

                        Application.DoEvents()
                    Next I2
                    ' Fifty empty rows are appended for manual entry, and the loaded table is
                    ' cleared.
                    .RowCount = .RowCount + 50
                    Stock.Clear()
                End With
                SumNumbers(3)
                Cursor = Cursors.Default
            End If
        Else
            If NumRec <> 0 Then
                Dim SEA4 As New FrmSEA4
                ' The record number is passed to FrmSEA4 through the shared T_NumRec.
                T_NumRec = NumRec
                SEA4.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, first offering to save when Save is enabled and the user's check at index 3
    ''' is set. Cancel (2) keeps the form open, Yes (6) saves first, and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Answer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Answer = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = 6 Then S_Save(False)
            Cursor = Cursors.Default
            ' The form closes only if Ok is still True after the optional save.
            If Ok = True Then Close()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' F10, F9 and F12 focus the Save, New or Exit button and send Enter to it, which runs the same
    ''' handler as a click. Save and New respond only while their button is enabled.
    ''' </summary>
    Private Sub FrmSNA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSNA3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' NumRec is copied from T_NumRec first, because handlers in this form later overwrite
        ' T_NumRec (CmdFields sets it to 19).
        NumRec = T_NumRec
        Read_TSale(TSale)
        SFind = ""
        Auto_Size()
        ' The record card is filled only after the sale kind is read into TSale and the form is
        ' sized.
        Fill_Card(True)
    End Sub
End Class
