''' <summary>
''' Lists the Emp_B rows that carry a fixed NoInv text, filtered by the year, month and week combo
''' boxes, and shows the totals of their SSum and SPaid columns. Flex_Ref takes the WHERE clause
''' from Reading_Record, loads the rows into DT through whichever of the three database types is
''' active, labels the grid and recomputes the totals. S_Enabled then gates the buttons by row count
''' and user permissions. The Is_SP flag holds off reloading while Load fills the combo boxes. P03
''' reverses the payments of the selected rows, while P04, double-click and Enter open FrmENA5 for
''' the current row and reload if it reports a save.
''' </summary>
Public Class FrmEAA5
    Dim SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference and adds a filter only for a box that has text.
    ''' The values are appended without quotes, so they must be numeric text. Example: SYear "5" and
    ''' SMonth "3" give the fixed NoInv test plus " And [SYear] = 5 And [SMonth] = 3".
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [NoInv] = 'ترحيل أجور'"
        If SYear.Text <> "" Then S1 += " And [SYear] = " & SYear.Text
        If SWeek.Text <> "" Then S1 += " And [SWeek] = " & SWeek.Text
        If SMonth.Text <> "" Then S1 += " And [SMonth] = " & SMonth.Text
        ' Flex_Ref returns before calling this while Is_SP is False, so its queries never carry
        ' this term.
        If Is_SP = False Then S1 += " And [Number] = 0"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' P05 depends only on permission 43. P03, P04 and P06 also need at least one grid row, so an
    ''' empty result disables them. It is called after each load and after deletions.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(44)
            P04.Enabled = Users_EmpChk(42)
            P06.Enabled = Users_EmpChk(45)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Does nothing until Load sets Is_SP. The old binding and the rows of DT are cleared first so
    ''' DT.Load does not add to the previous result.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Each branch uses the shared global command and reader of its database type. The totals
        ' query below reuses that same command object, and P03 reuses it later as well.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [SPaid], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [SPaid], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", MdlConnection.AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, SYear, SMonth, SWeek, SSum, SPaid, Date, Note FROM Emp_B" & SWhere & " Order By SYear, SMonth, SWeek", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Indexes follow the SELECT column order. Column 0 (Number) is hidden, but P03, P04 and
        ' the Enter key read it as the row key.
        DG.Columns(1).HeaderText = "السنة"
        DG.Columns(2).HeaderText = "الشهر"
        DG.Columns(3).HeaderText = "الأسبوع"
        DG.Columns(4).HeaderText = "المستحق"
        DG.Columns(5).HeaderText = "المسدد"
        DG.Columns(6).HeaderText = "التاريخ"
        DG.Columns(7).HeaderText = "ملاحظات"
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 90
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Totals are queried only when rows exist and use the same SWhere, so they match the grid.
        ' They are rounded to Users_Digits places, and any failure here is passed over by On Error
        ' Resume Next.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(GDR("SMaden"), Users_Digits)
                TPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                TPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden, Sum(SPaid) AS SDaen From Emp_B" & SWhere
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(MyDR("SMaden"), Users_Digits)
                TPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TSum.Text = "إجمالي المستحق : " & "0"
            TPaid.Text = "إجمالي المسدد : " & "0"
        End If
        ' Each total label takes a third of the SubTotal width.
        TSum.Width = SubTotal.Width / 3
        TPaid.Width = SubTotal.Width / 3
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and resets the grid colours: light blue rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub FrmEAA5_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while SYear is filled through Read_Text and the lists are rebuilt, so
    ''' their SelectedIndexChanged handlers do not reload mid-setup.
    ''' </summary>
    Private Sub FrmEAA5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Text(SYear, "Emp_B", "SYear") : SMonth.Items.Clear() : SWeek.Items.Clear()
        ' The blank first entry means "no filter", because Reading_Record skips empty text.
        SMonth.Items.Add("") : SWeek.Items.Add("")

        ' Week choices run from 1 to 53 and month choices from 1 to 12.
        For I As Integer = 1 To 53
            SWeek.Items.Add(I)
        Next I
        For I As Integer = 1 To 12
            SMonth.Items.Add(I)
        Next I
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmEAA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when Users_Check(1) is True, otherwise it proceeds directly. For
    ''' each selected row it reverses the payment posting and removes the row from the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            Dim row As DataGridViewRow
            For Each row In DG.SelectedRows
                T_NumRec = DG.Item(0, row.Index).Value
                Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                ' A Number that no longer exists in Emp_B is skipped.
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                ' NumRec2 links the row to its voucher: the voucher balances and the ACC_D rows
                ' with that number are removed, along with the Stock_D rows whose UPrice holds it
                ' with NumInv 0 and an empty CodeA.
                tNumInv = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString()

                RemoveMasterVouchersBalance(tNumInv)
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)

                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                ' SPaid and NumRec2 are zeroed in Emp_B, and in Emp_C Rased2 is reduced by the
                ' paid amount before SPaid is zeroed.
                Data_UpDate("Emp_B", "[SPaid] = 0, [NumRec2] = 0", " Where [Number] = " & T_NumRec)
                Data_UpDate("Emp_C", "[Rased2] = [Rased2] - [SPaid], [SPaid] = 0", " Where [Number] = " & T_NumRec)

                ' DS is emptied so the next Read_To_DataSet starts clean. The grid row is removed
                ' locally instead of reloading.
                DS.Clear()
                DG.Rows.RemoveAt(row.Index)
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Totals are recomputed with the SWhere and command objects left by the last Flex_Ref.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(GDR("SMaden"), Users_Digits)
                    TPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    TPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden, Sum(SPaid) AS SDaen From Emp_B" & SWhere
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    TPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TSum.Text = "إجمالي المستحق : " & "0"
                TPaid.Text = "إجمالي المسدد : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click on the grid. The shared New_Edit(27) and Is_Save(27) slots and
    ''' T_NumRec pass the edit mode and row key to FrmENA5.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FRE5 As New FrmENA5()
        DG.Focus()
        New_Edit(27) = P04.Enabled
        Is_Save(27) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' The form opens modally when Users_Check(10) is False and modelessly otherwise. The grid
        ' reloads only when Is_Save(27) is True.
        If Users_Check(10) = False Then FRE5.ShowDialog(Me) Else FRE5.Show(Me)
        If Is_Save(27) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Sets the global Header and Footer, with the paid total as footer, before printing the grid.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* تسديد رواتب الموظفين *"
        Footer = TPaid.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' A change in any of the three filters reloads, but only after Load has finished.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.Enter) And (DG.RowCount > 0) Then
            ' The key press is suppressed so the grid does not move to the next row before the
            ' edit form opens for the current row.
            e.SuppressKeyPress = True
            Dim FRE5 As New FrmENA5()
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(27) = P04.Enabled
            Is_Save(27) = False
            If Users_Check(10) = False Then FRE5.ShowDialog(Me) Else FRE5.Show(Me)
            If Is_Save(27) = True Then Flex_Ref()
        End If
    End Sub
End Class
