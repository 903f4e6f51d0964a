' Lists phone-book records from the Phones table, filtered by the six search boxes, and lets the
' user delete, open, add, print, export and re-filter them. Flex_Ref is the central path:
' Reading_Record builds a parameterised WHERE clause, the query adds STable's column list and any
' TSFilter text, Add_Parameters binds the box values, and the rows are loaded into DT and bound to
' DG for whichever of SQL Server, Access or MySQL DatabaseType names. Load runs Get_Fields, via
' Auto_Size, before the first Flex_Ref, and Is_SP blocks refreshes until then. Edit cards report
' back through Is_Save(22), read after a modal dialog or in Card_Closed when shown modeless.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb

Public Class FrmZAA4
    ''' <summary>
    ''' Holds GroupBox1's old width during a resize, then the change in width that is applied to the
    ''' other controls.
    ''' </summary>
    Dim Xi As Integer
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False until Load has finished Auto_Size; Flex_Ref exits while it is False, so events
    ''' raised during startup run no query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '-------------------------------
    Dim Width_List As New ListBox
    ''' <summary>
    ''' The four lists are kept in parallel: item i of each belongs to the same field, and item 0 is
    ''' always the Number column that Get_Fields seeds first.
    ''' </summary>
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL text appended right after the WHERE clause; empty at load and replaced only when
    ''' the filter dialog returns PassGo.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after [Number] in every SELECT; in the shown code it is only handed to
    ''' Read_Records, in Get_Fields.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Every box becomes a LIKE test against a named parameter, so typed text is never spliced into
    ''' the SQL, and all six are ANDed, so a record must match every box. MySQL gets the text run
    ''' through Replace_MySql instead of the bracketed form.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [FirstName] Like @FirstName" & _
             " And [LastName] Like @LastName" & _
             " And [Phone1] Like @Phone1" & _
             " And [Phone3] Like @Phone3" & _
             " And [Job] Like @Job" & _
             " And [Mark] Like @Mark"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' FirstName "Ali" becomes "%Ali%" and matches anywhere in the name, while Phone1 "05" becomes
    ''' "05%" and matches only at the start. An empty box gives "%" or "%%", which LIKE treats as
    ''' any non-null value. OleDb binds parameters by position rather than by name, so this order
    ''' must match the order in Reading_Record.
    ''' </summary>
    Private Sub Add_Parameters(ByVal Cmd As IDbCommand)
        Call Add_Parameter(Cmd, "@FirstName", "%" & FirstName.Text & "%")
        Call Add_Parameter(Cmd, "@LastName", "%" & LastName.Text & "%")
        Call Add_Parameter(Cmd, "@Phone1", Phone1.Text & "%")
        Call Add_Parameter(Cmd, "@Phone3", "%" & Phone3.Text & "%")
        Call Add_Parameter(Cmd, "@Job", Job.Text & "%")
        Call Add_Parameter(Cmd, "@Mark", Mark.Text & "%")
    End Sub

    ''' <summary>
    ''' Going through IDbCommand.CreateParameter lets one routine serve SqlCommand, OleDbCommand and
    ''' MySqlCommand; values are always passed as strings.
    ''' </summary>
    Private Sub Add_Parameter(ByVal Cmd As IDbCommand, ByVal PName As String, ByVal PValue As String)
        Dim P As IDbDataParameter = Cmd.CreateParameter()
        P.ParameterName = PName
        P.Value = PValue
        Cmd.Parameters.Add(P)
    End Sub

    ''' <summary>
    ''' Seeds each list with the Number entry, width "0" and empty captions, before Read_Records
    ''' appends the rest with 47. Flex_Size_Caption can then match list index to grid column, since
    ''' the SELECT also puts Number first.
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
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 47)
    End Sub

    ''' <summary>
    ''' Places the form 20 px from the top-left and sizes it to FrmMain's tool strip width and
    ''' FrmMain's height, each less 40. The new size raises SizeChanged, which lays out the
    ''' controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        '--------------
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Works by difference. Example: GroupBox1 is 900 wide and the form becomes 1100, so GroupBox1
    ''' becomes 1060 and Xi is 160. DG and SubTotal widen by 160, the first two label/box pairs move
    ''' 160 right, and Label3, Phone1, Label4 and Phone3 move 80.
    ''' </summary>
    Private Sub FrmZAA4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        '----------------------------------------
        DG.Width = DG.Width + Xi
        Label1.Left = Label1.Left + Xi
        FirstName.Left = FirstName.Left + Xi
        Label2.Left = Label2.Left + Xi
        LastName.Left = LastName.Left + Xi
        Label3.Left = Label3.Left + Xi / 2
        Phone1.Left = Phone1.Left + Xi / 2
        Label4.Left = Label4.Left + Xi / 2
        Phone3.Left = Phone3.Left + Xi / 2
        '--------------
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left over after the tool strip, group box and SubTotal, less 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - _
                    SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Delete, edit, print and export need rows. P08 ends up following the user right alone,
    ''' whatever the row count, because its last assignment runs after both branches.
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
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        '-----------------------------------------------------------------------
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT = New DataTable

        ' Cleared here so the check after the branches reports only failures from this query.
        ' Under On Error Resume Next a failed command lets execution continue, and that message
        ' box is the only notice.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            '-------------------------------------------
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & _
                                     " FROM Phones" & SWhere & TSFilter & _
                                     " Order By [FirstName], [LastName]", _
                                     GSQLConnection)
            Call Add_Parameters(GSQLCmd)
            GDR = GSQLCmd.ExecuteReader
            ' The reader is read fully into DT before binding and is then closed, which frees the
            ' shared connection for the next command.
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            '----------------------------------
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & _
                                         " FROM Phones" & SWhere & TSFilter & _
                                         " Order By [FirstName], [LastName]", _
                                         AccessConnection)
            Call Add_Parameters(AccessCmd)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            '------------------------------------------
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & _
                                        " FROM Phones" & SWhere & TSFilter & _
                                        " Order By FirstName, LastName", _
                                        MySQLConnection)
            Call Add_Parameters(MySQLCmd)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Err.Clear()
        End If
        '-------------------------------------
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '-----------------------
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السجلات : " & DG.Rows.Count
        Else
            TQty.Text = "عدد السجلات : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Attached only when a card is shown modeless; refreshes once that card closes, if it set
    ''' Is_Save(22).
    ''' </summary>
    Private Sub Card_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(22) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Sets grid-wide row colours, yellow and white alternating; running on every cell only
    ''' reassigns the same values.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs _
                                  ) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmZAA4_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: Is_SP is False while Auto_Size resizes the form, so no query runs until it is
    ''' set True and one refresh is made.
    ''' </summary>
    Private Sub FrmZAA4_Load(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        '----------------------------------
        Call Auto_Size()
        '----------------------------------
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmZAA4_FormClosing(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                    Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec is set to the same 47 that Get_Fields passes to Read_Records. Cancelling keeps
        ' the old filter, because TSFilter changes only when PassGo is True.
        T_NumRec = 47
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Users_Check(1) decides whether a confirmation is asked; otherwise the answer is taken as
        ' Yes. T_NumRec is reused to hold it.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, _
                              STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        '------------------------------------------
        For Each row As DataGridViewRow In DG.SelectedRows
            Err.Clear()
            ' Column 0 is Number because every SELECT puts it first. A row leaves DG only when its
            ' delete raised no error, so failed rows stay listed and a message is shown.
            Call Data_Delete("Phones", " Where [Number] = " & DG.Item(0, row.Index).Value)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Err.Clear()
            Else
                DG.Rows.RemoveAt(row.Index)
            End If
            ' DoEvents keeps the form responsive while the deletes run, one row at a time.
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        Call S_Enabled()
        Call Close_Net()
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السجلات : " & DG.Rows.Count
        Else
            TQty.Text = "عدد السجلات : 0"
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        '------------------------------------------------
        Dim FrmZNA4 As New FrmZNA4
        DG.Focus()
        ' The card opens in edit mode only if P04 is enabled. Val then CInt turns the current
        ' row's Number into T_NumRec, giving 0 for text that isn't numeric.
        New_Edit(22) = P04.Enabled
        Is_Save(22) = False
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        ' Show returns at once, so on that path Is_Save is checked before anything can be saved;
        ' Card_Closed refreshes the list when the card closes after a save.
        If Users_Check(10) = True Then
            AddHandler FrmZNA4.FormClosed, AddressOf Card_Closed
            FrmZNA4.Show(Me)
        Else
            FrmZNA4.ShowDialog(Me)
        End If
        If Is_Save(22) = True Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmZNA4 As New FrmZNA4
        ' T_NumRec 0 together with New_Edit(22) True sends the same card down its new-record path.
        T_NumRec = 0
        Is_Save(22) = False
        New_Edit(22) = True
        If Users_Check(10) = True Then
            AddHandler FrmZNA4.FormClosed, AddressOf Card_Closed
            FrmZNA4.Show(Me)
        Else
            FrmZNA4.ShowDialog(Me)
        End If
        If Is_Save(22) = True Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer reuses the record-count text.
        Header = "* جدول دليل الهاتف *"
        Footer = TQty.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 47
        ' On PassGo, Get_Fields runs before the refresh so that the column list, captions and
        ' widths match the new field setup.
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles P09.Click
        ' Hands DG to the export form before showing it.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Choosing a Job refreshes at once, while the six text boxes wait for Enter in the handler
    ''' below.
    ''' </summary>
    Private Sub Job_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Job.SelectedIndexChanged
        Call Flex_Ref()
    End Sub

    Private Sub FirstName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LastName.KeyDown, FirstName.KeyDown, Mark.KeyDown, Job.KeyDown, Phone3.KeyDown, Phone1.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If DG.RowCount = 0 Then Exit Sub
        ' Marks the key as handled so Enter goes no further once it is used to open the current
        ' row, the same way P04 does.
        e.SuppressKeyPress = True
        '-----------------------------
        Dim FrmZNA4 As New FrmZNA4
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        New_Edit(22) = P04.Enabled
        Is_Save(22) = False
        If Users_Check(10) = True Then
            AddHandler FrmZNA4.FormClosed, AddressOf Card_Closed
            FrmZNA4.Show(Me)
        Else
            FrmZNA4.ShowDialog(Me)
        End If
        If Is_Save(22) = True Then
            Call Flex_Ref()
        End If
    End Sub
End Class
