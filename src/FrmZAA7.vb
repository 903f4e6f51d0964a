Imports System.Data.OleDb

Partial Public Class FrmZAA7
    ''' <summary>
    ''' Scratch value for the resize handler; it holds the change in GroupBox1's width, which is
    ''' then applied to the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Rows of the current query; Flex_Ref replaces it with a new table on every refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Guards Flex_Ref so that no query runs until the load sequence has loaded the column
    ''' definitions and sized the form.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists stay aligned by index: one entry per grid column holds its field name,
    ''' width and two captions. Index 0 is always the hidden Number column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended straight after SWhere. It starts empty
    ''' on load.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' STable is spliced into the SELECT as the column list. SWhere is rebuilt on each refresh by
    ''' Reading_Record.
    ''' </summary>
    Dim SWhere, STable As String

    ''' <summary>
    ''' Writes the WHERE clause into S1 by reference. Access gets positional "?" markers, so
    ''' Flex_Ref must add the Code parameter before the NameA one. Only rows with Mos = 2 are ever
    ''' listed.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        Dim P1 As String = "@SCode"
        Dim P2 As String = "@NameA"
        If DatabaseType = DatabaseTypes.Access Then
            P1 = "?"
            P2 = "?"
        End If
        S1 = " Where  [Code] Like " & P1 & " And [NameA] Like " & _
            P2 & " And [Mos] = 2"
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Resets the column lists and puts Number at index 0 with width 0 and blank captions.
    ''' Read_Records then fills the rest for record set 54, using STable. This must run before
    ''' Flex_Ref, because the SELECT relies on STable.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 54)
    End Sub

    ''' <summary>
    ''' Loads the column definitions, then places the form 20 pixels inside the main window.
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
    ''' Each control grows by the same amount as GroupBox1. For example, if GroupBox1 was 700 and
    ''' the form is now 800 wide, GroupBox1 becomes 760 and Xi is 60. DG and NameA widen by 60,
    ''' while the labels and SCode shift right by 60.
    ''' </summary>
    Private Sub FrmZAA7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        NameA.Width = NameA.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left over after the toolbar, group box and subtotal strip,
        ' minus a 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Delete, edit, print and export need at least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        ' This runs after both branches, so P08 always follows the user's permission, whatever the
        ' row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Reruns the search with the current text boxes and filter, then rebinds the grid and updates
    ''' the record count.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached from the old table before that table is cleared and replaced.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT = New DataTable
        ' Any error left from the lines above is cleared, so the check after the query reports
        ' only a failure from this query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Employee" _
            & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            ' Both values are wrapped in % so they match anywhere in the field. An empty box
            ' becomes "%%", which matches every non-null value.
            GSQLCmd.Parameters.AddWithValue("@SCode", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@NameA", "%" & NameA.Text & "%")
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
            '------------------------------
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Employee" _
                     & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            ' Access binds by position, so these two must stay in this order.
            AccessCmd.Parameters.AddWithValue("?", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("?", "%" & NameA.Text & "%")
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
            '------------------------------
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable _
                    & " FROM Employee" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@SCode", "%" & SCode.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@NameA", "%" & NameA.Text & "%")
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Under On Error Resume Next a failed step does not stop the method. The last error is
        ' shown here, and layout and count still run.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Applies the widths and captions from the aligned lists, so Number at index 0 gets width
        ' 0.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السجلات : " & DG.Rows.Count
        Else
            TQty.Text = "عدد السجلات : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' These styles are grid-wide; they give yellow rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmZAA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmZAA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag stays off while Auto_Size loads the fields, then one refresh fills the grid.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmZAA7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 54 tells the filter dialog which record set to use. The filter is applied only when the
    ''' dialog sets PassGo.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 54
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Users with check 1 are asked to confirm. MsgBox returns 6 for Yes, so the others go
        ' straight to deleting.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' Each selected row is deleted in the database by the Number in column 0, then removed
            ' from the grid. The loop stops at the first failure, and rows already deleted stay
            ' deleted.
            For Each SelectedRow As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                Data_Delete("Employee", " Where [Number] = " & DG.Item(0, SelectedRow.Index).Value)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                DG.Rows.RemoveAt(SelectedRow.Index)
                ' Lets the grid repaint between deletions of a long selection.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "عدد السجلات : " & DG.Rows.Count
            Else
                TQty.Text = "عدد السجلات : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the grid does the same as the edit button.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim X As New FrmZNA7
        DG.Focus()
        ' Slot 30 carries state to the editor. Edit mode follows P04's enabled state, and T_NumRec
        ' passes the chosen Number.
        New_Edit(30) = P04.Enabled
        Is_Save(30) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With check 10 the editor is modeless. The Is_Save test below then runs at once, while
        ' the value is still False, so the refresh comes from EditForm_Closed instead.
        If Users_Check(10) = True Then
            AddHandler X.FormClosed, AddressOf EditForm_Closed
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
        If Is_Save(30) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim X As New FrmZNA7
        ' Number 0 together with New_Edit True opens the editor on a new record.
        T_NumRec = 0
        Is_Save(30) = False
        New_Edit(30) = True
        If Users_Check(10) = True Then
            AddHandler X.FormClosed, AddressOf EditForm_Closed
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
        If Is_Save(30) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes after a modeless editor closes, but only if it saved.
    ''' </summary>
    Private Sub EditForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(30) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer repeats the record count.
        Header = "* جدول الموجودات *"
        Footer = TQty.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 54
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' The column definitions are reloaded before the query, so a changed layout takes
            ' effect on the next refresh.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog works on this form's grid.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Enter in either search box runs the search.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the editor opens
            ' the row the user was on.
            e.SuppressKeyPress = True
            Dim X As New FrmZNA7
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(30) = P04.Enabled
            Is_Save(30) = False
            If Users_Check(10) = True Then
                AddHandler X.FormClosed, AddressOf EditForm_Closed
                X.Show(Me)
            Else
                X.ShowDialog(Me)
            End If
            If Is_Save(30) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
