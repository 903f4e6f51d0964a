' Lets the user pick from the ACC_B rows that have Allow = 1, filtered by code and name text, by a
' filter dialog and by the caller's gStr clause, and mark rows through the SSelect column.
' Flex_Ref reloads the whole grid and Write_DG refreshes one row after an edit. The toolbar, key
' and mouse handlers close the form with Cancel, OK or Yes, or open FrmENA1 to add or edit a row.
' The Is_SP flag stops any query until Load has filled the search boxes. Users_Check(10) is held
' False while the form is open and restored on close.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite


Public Class FrmELA1
    ''' <summary>
    ''' Extra Where fragment copied from gStr at load and added to every Flex_Ref query after the
    ''' filter-dialog fragment.
    ''' </summary>
    Dim Mos As String
    ''' <summary>
    ''' Value of Users_Check(10) saved at load so FormClosing can put it back.
    ''' </summary>
    Dim Ek As Boolean
    Dim Xi As Integer
    Dim Ni As Integer
    ''' <summary>
    ''' Table the grid is bound to, emptied and refilled on each Flex_Ref.
    ''' </summary>
    Dim DT As New DataTable
    Dim TSFilter As String
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Reloads only the current grid row from record Ni, so the list keeps its position after an
    ''' edit. Cells 1 to 9 are overwritten in the query's column order, and cell 0 (Number) keeps
    ''' its value because it is the same record. Under On Error Resume Next, a failed read or a
    ''' missing record skips the failing steps without a message.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR("SNoName")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR("SRased")
            DG.Item(7, DG.CurrentRow.Index).Value = GDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = GDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR("Allow")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR("SNoName")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR("SRased")
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR("Allow")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR("SNoName")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR("SRased")
            DG.Item(7, DG.CurrentRow.Index).Value = MyDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR("Allow")
            MyDR.Close()

        End If
    End Sub

    ''' <summary>
    ''' P05 (add) depends only on Users_EmpChk(3). P03 and P04 act on a current row, so they are
    ''' turned off when the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database. The code and name boxes are wrapped in % on both sides,
    ''' so "12" matches any code that contains 12, and an empty box matches every row. TSFilter and
    ''' Mos are pasted in raw between "[Allow] = 1" and Order By. Each must therefore be empty or a
    ''' complete continuation of the Where clause.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False only during Load, so setting the search boxes there does not run a query
        ' on each TextChanged.
        If Is_SP = False Then Return
        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone1], " & _
           "[SSelect], [Allow] FROM ACC_B Where [Code] Like @Code And [Name] Like @Name" & _
           " And [Allow] = 1" & TSFilter & Mos & " Order By [Code]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@Name", "%" & SName.Text & "%")
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            GSQLCmd.Parameters.Clear()
            ' Under Resume Next every step still runs, so any error is reported only once here,
            ' after the binding.
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds ? markers by position, so the Code parameter must be added before the
            ' Name parameter.
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone1], " & _
               "[SSelect], [Allow] FROM ACC_B Where [Code] Like ? And [Name] Like ?" & _
               " And [Allow] = 1" & TSFilter & Mos & " Order By [Code]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("@Name", "%" & SName.Text & "%")
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, Code, Name, SNoName, Rased, RMoney, SRased, Phone1, SSelect, Allow " & _
           "FROM ACC_B Where Code Like @Code And Name Like @Name" & _
           " And Allow = 1" & TSFilter & Mos & " Order By Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@Name", "%" & SName.Text & "%")
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If
        ' Column indexes follow the SELECT list: 0 Number, 1 Code, 2 Name, 3 SNoName, 4 Rased, 5
        ' RMoney, 6 SRased, 7 Phone1, 8 SSelect, 9 Allow.
        DG.Columns(1).HeaderText = "رمز الموظف"
        DG.Columns(2).HeaderText = "إسم الموظف"
        DG.Columns(3).HeaderText = "نوعه"
        DG.Columns(4).HeaderText = "الرصيد"
        DG.Columns(5).HeaderText = "العملة"
        DG.Columns(6).HeaderText = "نوعه"
        DG.Columns(7).HeaderText = "رقم الموبايل"
        DG.Columns(8).HeaderText = "#"
        DG.Columns(9).Visible = False
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 45
        DG.Columns(6).Width = 40
        DG.Columns(7).Width = 180
        DG.Columns(8).Width = 20
        ' The two balance columns are shown only when Users_CheckL(6) allows it.
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(6).Visible = Users_CheckL(6)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الموظفين : " & CStr(DG.Rows.Count)
        Else
            TQty.Text = "عدد الموظفين : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Called for each cell as it is drawn. It resets the grid-wide styles so rows alternate
        ' between green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Xi is the change in grid width. If the grid grows from 600 to 700, Xi = 100, and the search
    ''' labels and code box move right by 100 while the name box and SubTotal widen by 100.
    ''' </summary>
    Private Sub FrmELA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi

        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' 62 covers the margins left over after the toolbar, group box and SubTotal heights.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub

    Private Sub FrmELA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Clears every SSelect mark in ACC_B, so each opening starts with no rows marked.
    ''' </summary>
    Private Sub FrmELA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Data_UpDate("ACC_B", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Ek = Users_Check(10)
        ' Users_Check(10) is forced False for as long as this form is open. FormClosing restores
        ' the saved value.
        Users_Check(10) = False
        Mos = gStr
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmELA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 50 before FrmFilterA opens. If the dialog sets PassGo, SFilter replaces
    ''' the previous filter fragment rather than adding to it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 50
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Closes with Yes, which a caller can tell apart from the OK given by Enter or double-click.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Edits the current row in FrmENA1. The record number comes from the hidden column 0 and is
    ''' kept in Ni for Write_DG. Is_Save(23) is reset first, so only a save made in the dialog
    ''' triggers the row refresh.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim frm As New FrmENA1
        tCodeR = ""
        DG.Focus()
        GSearch(4) = ""
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        New_Edit(23) = P04.Enabled
        Is_Save(23) = False
        Ni = T_NumRec
        frm.ShowDialog(Me)
        If Is_Save(23) = True Then
            Write_DG()
        End If
    End Sub

    ''' <summary>
    ''' T_NumRec = 0 with New_Edit(23) = True opens FrmENA1 for a new record. A full reload follows
    ''' a save so the new row appears in code order.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim frm As New FrmENA1
        T_NumRec = 0
        GSearch(4) = ""
        Is_Save(23) = False
        New_Edit(23) = True
        frm.ShowDialog(Me)
        If Is_Save(23) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Handles both search boxes, so each keystroke in either box reruns the query.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the grid from moving to the next row before the form closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The hit test limits the toggle to clicks on a cell or row header, so clicks on column
    ''' headers or scrollbars do nothing. With the ten query columns, ColumnCount - 2 is 8, the
    ''' SSelect column. Each click flips that row between "X" and "" in the database and in the
    ''' cell, without a reload.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Return
        Dim ht As DataGridView.HitTestInfo = DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y)
        If ht.Type <> DataGridViewHitTestType.Cell And ht.Type <> DataGridViewHitTestType.RowHeader Then Return
        If DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
