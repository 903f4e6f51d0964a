Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Imports System.Type
Imports System.Math

''' <summary>
''' Form that lists joined Emp_B/Emp_C rows in the grid DG, filtered by the code and name boxes and
''' the year, month and week combos, and shows the sum of Emp_C.SPaid in TPaid. It opens FrmENA6 to
''' add or edit a row and can delete the selected rows together with their linked records.
''' </summary>
Public Class FrmEAA6
    ''' <summary>
    ''' WHERE clause built by Reading_Record and reused by the list query, the sum query and P03's
    ''' footer refresh, so the total always covers the filter last listed.
    ''' </summary>
    Dim SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Guard flag: while False, Flex_Ref exits at once and the combo handlers do nothing; Load
    ''' keeps it False while it fills the combos, then sets it True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Writes the clause into S1 by reference. Quotes in the code and name text are doubled, and on
    ''' MySQL backslashes are doubled too; for example SCode "A'1" becomes Like '%A''1%'.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        Dim SafeCode As String = SCode.Text
        Dim SafeName As String = SName.Text
        If DatabaseType = DatabaseTypes.MySql Then SafeCode = SafeCode.Replace("\", "\\") : SafeName = SafeName.Replace("\", "\\")
        SafeCode = SafeCode.Replace("'", "''") : SafeName = SafeName.Replace("'", "''")
        ' With an empty box the pattern is '%%', which matches every non-null CCode or Customer,
        ' so that box no longer narrows the list.
        S1 = " Where Emp_B.NoInv = 'سلفة' And Emp_C.CCode Like '%" & SafeCode & "%' And Emp_C.Customer Like '%" & SafeName & "%'"
        ' Year, week and month are appended unquoted as numbers and only when non-empty; the blank
        ' item added at Load removes that condition.
        If SYear.Text <> "" Then
            S1 = S1 & " And Emp_B.SYear = " & SYear.Text
        End If
        If SWeek.Text <> "" Then
            S1 = S1 & " And Emp_B.SWeek = " & SWeek.Text
        End If
        If SMonth.Text <> "" Then
            S1 = S1 & " And Emp_B.SMonth = " & SMonth.Text
        End If
        ' Flex_Ref calls this only after it has checked that Is_SP is True, so this condition is
        ' not added on that path.
        If Is_SP = False Then
            S1 = S1 & " And Emp_B.Number = 0"
        End If
    End Sub
    ''' <summary>
    ''' P05 depends only on its permission flag; P03, P04 and P06 also need at least one row in the
    ''' grid, otherwise they are disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(53)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(54) : P04.Enabled = Users_EmpChk(52) : P06.Enabled = Users_EmpChk(55)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid. It unbinds DG and clears DT before loading so rows do not build up across
    ''' refreshes, picks the provider by DatabaseType, and leaves that provider's command object set
    ''' up for the sum query below.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = "" : DG.ClearSelection()
        DG.DataSource = Nothing : DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource() = DT
            GDR.Close() : Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource() = DT
            AccessDR.Close() : Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource() = DT
            MyDR.Close() : Call S_Enabled()
        End If
        'DG Columns Header :
        DG.Columns(1).HeaderText = "السنة" : DG.Columns(2).HeaderText = "الشهر" : DG.Columns(3).HeaderText = "الأسبوع"
        DG.Columns(4).HeaderText = "رمز الموظف" : DG.Columns(5).HeaderText = "إسم الموظف" : DG.Columns(6).HeaderText = "السلفة"
        DG.Columns(7).HeaderText = "التاريخ" : DG.Columns(8).HeaderText = "ملاحظات"
        ' Column 0 is Emp_B.Number; it is hidden but read by the delete and edit handlers as the
        ' record key.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60 : DG.Columns(2).Width = 60 : DG.Columns(3).Width = 60 : DG.Columns(4).Width = 75
        DG.Columns(5).Width = 230 : DG.Columns(6).Width = 70 : DG.Columns(7).Width = 90
        DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        'Total Per Page:
        If DG.RowCount > 0 Then
            ' Runs on the same command object with the same SWhere, so the sum matches the listed
            ' rows; it is rounded to Users_Digits places. With no rows the label is set to zero
            ' without a query.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                TPaid.Text = "إجمالي السلف : " & Round(GDR("SMaden"), Users_Digits) : GDR.Close()
            Else : If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    TPaid.Text = "إجمالي السلف : " & Round(AccessDR("SMaden"), Users_Digits) : AccessDR.Close()
                Else : If DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                        MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                        TPaid.Text = "إجمالي السلف : " & Round(MyDR("SMaden"), Users_Digits) : MyDR.Close()
                    End If
                End If
            End If
        Else
            TPaid.Text = "إجمالي السلف : 0"
        End If
        ' Footer label takes a third of SubTotal's width, for example 600 gives 200.
        TPaid.Width = Round(SubTotal.Width / 3)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the row colours on every formatting event: turquoise rows with white alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns Flex_Ref.
    ''' </summary>
    Private Sub FrmEAA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then : Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Fills SYear from Emp_B.SYear through Read_Text, then fills weeks 1 to 53 and months 1 to 12,
    ''' each after a leading blank item that means no filter.
    ''' </summary>
    Private Sub FrmEAA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")
        SMonth.Items.Clear() : SWeek.Items.Clear()
        SMonth.Items.Add("") : SWeek.Items.Add("")
        For MyLoop As Integer = 1 To 53
            SWeek.Items.Add(MyLoop)
        Next
        For MyLoop As Integer = 1 To 12
            SMonth.Items.Add(MyLoop)
        Next
        Is_SP = True
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the table bound to the grid when the form closes.
    ''' </summary>
    Private Sub FrmEAA6_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when Users_Check(1) is set; otherwise it deletes at once.
    ''' T_NumRec first holds the answer, then each row's record number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            ' For each selected row it reads the Emp_B record and takes NumRec2. It then removes
            ' that voucher's balance and deletes the ACC_D rows with that number, the Stock_D rows
            ' with NumInv 0, empty CodeA and UPrice equal to it, and finally the Emp_B and Emp_C
            ' rows.
            For Each r As DataGridViewRow In DG.SelectedRows
                T_NumRec = DG.Item(0, r.Index).Value
                Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                ' A row whose Emp_B record is not found is skipped without deleting anything.
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                tNumInv = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
                Call RemoveMasterVouchersBalance(tNumInv)
                Call Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                Call Data_Delete("Emp_B", " Where [Number] = " & T_NumRec)
                Call Data_Delete("Emp_C", " Where [Number] = " & T_NumRec)
                ' DS is cleared after each record so the next lookup starts from an empty dataset.
                DS.Clear()
                ' The grid row is removed locally instead of reloading; DoEvents lets the grid
                ' repaint between records.
                DG.Rows.RemoveAt(r.Index)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default : Call S_Enabled()
            Call Close_Net()
            'Footer:
            If DG.RowCount > 0 Then
                ' Recomputes the footer with the last SWhere after the deletes, using the command
                ' object left by the last Flex_Ref.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                    GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    TPaid.Text = "إجمالي السلف : " & Round(GDR("SMaden"), Users_Digits) : GDR.Close()
                Else : If DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                        AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                        TPaid.Text = "إجمالي السلف : " & Round(AccessDR("SMaden"), Users_Digits) : AccessDR.Close()
                    Else : If DatabaseType = DatabaseTypes.MySql Then
                            MySQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                            TPaid.Text = "إجمالي السلف : " & Round(MyDR("SMaden"), Users_Digits) : MyDR.Close()
                        End If
                    End If
                End If
            Else
                TPaid.Text = "إجمالي السلف : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Edit, also bound to a double click on the grid. New_Edit(28) takes P04's enabled state, so
    ''' the editor is editable only with edit permission. T_NumRec passes the hidden Number to
    ''' FrmENA6.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FRR As New FrmENA6
        DG.Focus()
        New_Edit(28) = P04.Enabled : Is_Save(28) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) chooses a modeless Show over a modal ShowDialog; with Show the Is_Save
        ' check below runs as soon as the form opens, before any save in it.
        If Users_Check(10) = True Then FRR.Show(Me) Else FRR.ShowDialog(Me)
        If Is_Save(28) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' New record: T_NumRec 0 with New_Edit(28) True. The current year, week and month texts go to
    ''' FrmENA6 in tCode, tCodeR and tNoInv, and the list is reloaded only if Is_Save(28) comes back
    ''' True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FRR As New FrmENA6
        T_NumRec = 0 : New_Edit(28) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(28) = False
        tNoInv = SMonth.Text
        If Users_Check(10) = True Then FRR.Show(Me) Else FRR.ShowDialog(Me)
        If Is_Save(28) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Sets the global Header and the Footer to the current total before printing the grid.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* جدول سلف الموظفين *" : Footer = TPaid.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Only Enter reruns the query from the code and name boxes; typing alone does not.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Combo changes reload the list only after Load has set Is_SP, so filling the combos does not
    ''' trigger queries.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged
        If Is_SP = True Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter opens the same editor as P04. SuppressKeyPress stops the grid from moving to the next
    ''' row, so CurrentRow stays on the chosen record.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FRR As New FrmENA6
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(28) = P04.Enabled : Is_Save(28) = False
            If Users_Check(10) = True Then FRR.Show(Me) Else FRR.ShowDialog(Me)
            If Is_Save(28) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
