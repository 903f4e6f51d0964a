Imports System.Data.SqlClient
Public Class FrmZAE7
    Private Xi As Integer
    Private DT As New DataTable, Is_SP As Boolean = False
    Private Width_List As New ListBox, Field_List As New ListBox
    Private Caption1_List As New ListBox, Caption2_List As New ListBox
    Private TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Builds the fixed Where clause into the caller's string: Code and NameA are matched with LIKE
    ''' through parameters, and only rows with [Mos] = 2 are kept. For MySql the text is passed
    ''' through Replace_MySql before use.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        S1 = " Where  [Code] Like @Code And [NameA] Like @NameA And [Mos] = 2"

        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the four parallel lists so that each index describes one grid column. "Number" is
    ''' added first with width "0" and empty captions so that it lines up with [Number], which the
    ''' query always selects first. Read_Records then appends the remaining fields for 154.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 154)
    End Sub
    ''' <summary>
    ''' Field lists must be filled before the first Flex_Ref, because STable and the lists are used
    ''' there.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Xi holds the width change of GroupBox1, and the same change is applied to the other
    ''' controls. For example, if GroupBox1 is 500 wide and the form becomes 600, GroupBox1 becomes
    ''' 560, so Xi = 60 and DG, NameA and SubTotal each grow by 60.
    ''' </summary>
    Private Sub FrmZAE7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        NameA.Width = NameA.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' For example, a SubTotal width of 900 gives TQty a width of 300.
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' P08 is set from Users_CheckL after the row-count branch, so its final state depends only on
    ''' that permission, whatever the row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True : P06.Enabled = True : P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
            P08.Enabled = False : P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads the list. Is_SP stays False until Load has sized the form and built the field lists,
    ''' so calls made before then do nothing.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is detached from the old table before DT is cleared and replaced, so it never
        ' shows a half-cleared table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()
        DT = New DataTable
        ' Clears any error left by the unbinding steps, so that the check after the query reports
        ' only query failures.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            ' The query joins the column list, the fixed Where clause and any user filter, in that
            ' order. TSFilter is appended right after the Where clause, so it has to read as a
            ' continuation of it.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            ' Wrapping the text in % gives a contains-match. For example, "12" matches any code
            ' containing 12, and an empty box gives "%%", which matches every non-null value.
            GSQLCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@NameA", "%" & NameA.Text & "%")
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("@NameA", "%" & NameA.Text & "%")
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Employee" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@NameA", "%" & NameA.Text & "%")
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If
        ' Because of On Error Resume Next, a failure in any branch falls through to here and is
        ' shown once.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            TQty.Text = "Records Total : " & DG.Rows.Count
        Else
            TQty.Text = "Records Total : " & "0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Used only for editors opened without ShowDialog; it refreshes the list when such an editor
    ''' closes after saving.
    ''' </summary>
    Private Sub OForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(30) Then Flex_Ref()
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmZAE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmZAE7_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmZAE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 154
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()

        End If
    End Sub
    ''' <summary>
    ''' After confirmation, deletes every selected row from Employee by its column-0 Number and
    ''' removes it from DG. On the first error it shows the message and stops, and rows deleted
    ''' before that stay deleted.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            ' T_NumRec is reused to hold the MsgBox result, where 6 is Yes. Without Users_Check(1)
            ' the prompt is skipped and the delete is treated as confirmed.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each oRow As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                Data_Delete("Employee", " Where [Number] = " & DG(0, oRow.Index).Value)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                DG.Rows.RemoveAt(oRow.Index)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "Records Total : " & DG.Rows.Count
            Else
                TQty.Text = "Records Total : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for the current row, whose column-0 Number is passed in T_NumRec.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim OForm As New FrmZNE7

        DG.Focus()

        ' The editor's New_Edit(30) flag follows P04's enabled state, which S_Enabled sets.
        New_Edit(30) = P04.Enabled
        Is_Save(30) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        ' With Users_Check(10) the editor is modeless, so the refresh comes from OForm_Closed.
        ' Otherwise ShowDialog blocks, and the Is_Save(30) check below does the refresh.
        If Users_Check(10) Then
            AddHandler OForm.FormClosed, AddressOf OForm_Closed
            OForm.Show(Me)
        Else
            OForm.ShowDialog(Me)
        End If
        If Is_Save(30) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim OForm As New FrmZNE7

        ' Unlike the edit paths, no row's Number is passed in T_NumRec here, and New_Edit(30) is
        ' forced to True.
        T_NumRec = 0

        Is_Save(30) = False
        New_Edit(30) = True

        If Users_Check(10) Then
            AddHandler OForm.FormClosed, AddressOf OForm_Closed
            OForm.Show(Me)
        Else
            OForm.ShowDialog(Me)
        End If

        If Is_Save(30) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Assets Table *"
        ' The footer reuses the current record-count text, so it matches the rows being printed.
        Footer = TQty.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 154
        FrmFixedE.ShowDialog(Me)
        ' After the field dialog succeeds, the field lists are rebuilt before reloading, so the
        ' query and column captions use the new field set.
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Pressing Enter in either search box reruns the search with the current text.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops DG from acting on Enter itself, so Enter only opens the
            ' editor for the current row.
            e.SuppressKeyPress = True

            Dim OForm As New FrmZNE7

            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            New_Edit(30) = P04.Enabled
            Is_Save(30) = False

            If Users_Check(10) Then
                AddHandler OForm.FormClosed, AddressOf OForm_Closed
                OForm.Show(Me)
            Else
                OForm.ShowDialog(Me)
            End If
            If Is_Save(30) Then
                Flex_Ref()
            End If

        End If
    End Sub

End Class
