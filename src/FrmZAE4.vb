''' <summary>
''' Shows rows of the Phones table in the grid DG, narrowed by the search boxes and by an optional
''' extra filter, and opens an edit form for a chosen or new record. Load runs Auto_Size, which
''' fills the column lists through Get_Fields, and only then sets Is_SP so that Flex_Ref may query.
''' Flex_Ref builds the WHERE clause, runs the same SELECT through whichever connection DatabaseType
''' picks, binds a fresh DataTable, and then refreshes captions, the record count and button states.
''' The edit form reports back through Is_Save(22). After a modal edit the refresh happens straight
''' away; after a modeless one it waits for Card_Closed.
''' </summary>
Public Class FrmZAE4
    ''' <summary>
    ''' Holds the width change of GroupBox1 during a resize; it is reused as scratch and carries no
    ''' state between events.
    ''' </summary>
    Dim Xi As Integer
    Dim DT As New DataTable
    ''' <summary>
    ''' Flex_Ref does nothing while this is False. Load raises it only after Auto_Size has loaded
    ''' the column lists.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists stay index-aligned, with one entry per grid column, and Flex_Size_Caption
    ''' reads them together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra clause from the filter dialog, appended unchanged after SWhere. Load resets it to
    ''' empty.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Column text placed after "SELECT [Number], " in every branch of Flex_Ref. It is handed to
    ''' Read_Records together with the lists.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Makes user text safe inside a quoted literal. MySQL uses the connector's escaping; the other
    ''' databases double each quote, so it's becomes it''s.
    ''' </summary>
    Private Function SQL_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then
            Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(S)
        End If
        Return Replace(S, "'", "''")
    End Function

    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' First name, last name and Phone3 match anywhere in the value, while Phone1, Job and Mark
        ' match only as a prefix. An empty box gives '%' or '%%', which matches any non-NULL value
        ' but still drops rows where that column is NULL.
        S1 = " Where [FirstName] Like '%" & SQL_Text(FirstName.Text) & "%' And " & _
             "[LastName] Like '%" & SQL_Text(LastName.Text) & "%' And " & _
             "[Phone1] Like '" & SQL_Text(Phone1.Text) & "%' And " & _
             "[Phone3] Like '%" & SQL_Text(Phone3.Text) & "%' And " & _
             "[Job] Like '" & SQL_Text(Job.Text) & "%' And " & _
             "[Mark] Like '" & SQL_Text(Mark.Text) & "%'"
        ' Only the MySQL clause goes through Replace_MySql; the other branches use the bracketed
        ' form as it is.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Entry 0 matches the [Number] column that Flex_Ref always selects first, and it gets
        ' width "0". Delete and edit read the record key from column 0.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' The same 147 goes into T_NumRec before the filter and column dialogs open.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 147)
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        ' The form sits 20 pixels in from the main window on each side, so 40 is taken off the
        ' width and the height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub FrmZAE4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Example: GroupBox1 is 700 wide and the form grows to 1000, so the box becomes 960 and Xi
        ' becomes 260. The grid and the right-hand controls move by 260, and the middle controls
        ' by 130.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label5.Left = Label5.Left + Xi
        Job.Left = Job.Left + Xi
        Label6.Left = Label6.Left + Xi
        Mark.Left = Mark.Left + Xi

        ' Xi / 2 is a Double, and assigning it to Left rounds to even. An Xi of 5 gives 2.5, which
        ' becomes 2.
        Label3.Left = Label3.Left + Xi / 2
        Phone1.Left = Phone1.Left + Xi / 2
        Label4.Left = Label4.Left + Xi / 2
        Phone3.Left = Phone3.Left + Xi / 2

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left below the tool strip, the search group and SubTotal, less
        ' a fixed 62.
        DG.Height = Me.Height - ToolStrip1.Height - _
                                GroupBox1.Height - _
                                SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub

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
        ' P08 depends only on the user's permission and overrides the False set above, so it stays
        ' usable even with an empty grid.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP Then
            Me.Cursor = Cursors.WaitCursor

            ' SWhere is rebuilt from the current box contents on every refresh, so typed changes
            ' apply without any other step.
            Reading_Record(SWhere)
            DG.DataBindings.Clear()
            DG.DataMember = ""
            DG.ClearSelection()
            DG.DataSource = Nothing
            DT.Clear()
            DT = New DataTable
            ' Clears errors left by the unbinding steps above, so the check after the query
            ' reports only query or load failures.
            Err.Clear()

            ' The three branches run the same SELECT; only the connection objects and the MySQL
            ' name quoting differ. Any other DatabaseType leaves the grid unbound.
            If DatabaseType = DatabaseTypes.SQLServer Then
                'SETUP WITH VARIABLES
                GSQLCmd = New SqlClient.SqlCommand( _
                    "SELECT [Number], " & _
                    STable & _
                    " FROM Phones" & SWhere & TSFilter & _
                    " Order By [FirstName], [LastName]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                'BIND THE DATA TABLE TO THE DATA SOURCE
                DG.DataSource = DT

                GDR.Close()
                S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                'SETUP WITH VARIABLES
                AccessCmd = New Data.OleDb.OleDbCommand( _
                    "SELECT [Number], " & _
                    STable & _
                    " FROM Phones" & SWhere & TSFilter & _
                    " Order By [FirstName], [LastName]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                'BIND THE DATA TABLE TO THE DATA SOURCE
                DG.DataSource = DT

                AccessDR.Close()
                S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                'SETUP WITH VARIABLES
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand( _
                    "SELECT Number, " & _
                    STable & _
                    " FROM Phones" & SWhere & TSFilter & _
                    " Order By FirstName, LastName", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT.Load(MyDR)
                'BIND THE DATA TABLE TO THE DATA SOURCE
                DG.DataSource = DT

                MyDR.Close()
                S_Enabled()
            End If

            ' Because of On Error Resume Next, a failed query lets the rest of its branch run on.
            ' The first error is shown once here.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Err.Clear()
            End If

            Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

            If DG.RowCount > 0 Then
                TQty.Text = "Records Total : " & DG.Rows.Count
            Else
                TQty.Text = "Records Total : 0"
            End If


            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Card_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Used only for a modeless edit form: the grid is refreshed when that form closes, if it
        ' saved.
        If Is_Save(22) Then Flex_Ref()
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell, giving yellow rows alternating with white ones.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmZAE4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmZAE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmZAE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 147
        FrmFilterE.ShowDialog(Me)

        ' PassGo and SFilter are set by the filter dialog; cancelling leaves the current filter in
        ' place.
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) Then
            ' MsgBox returns 6 for Yes. Users without check 1 skip the question and go straight to
            ' the delete.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each R As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                ' Each selected row is deleted by the Number in its column 0. It is removed from
                ' the grid only when Data_Delete raised no error.
                Data_Delete("Phones", " Where [Number] = " & DG.Item(0, R.Index).Value)

                If Err.Number = 0 Then
                    DG.Rows.RemoveAt(R.Index)
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Err.Clear()
                End If
                ' Keeps the window responsive while a long selection is deleted.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "Records Total : " & DG.Rows.Count
            Else
                TQty.Text = "Records Total : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also runs on a double click in the grid; with no rows it returns before opening anything.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim New_Phone_List As New FrmZNE4
        DG.Focus()

        ' The edit form gets write access only if the edit button is enabled, and the record to
        ' load through T_NumRec.
        New_Edit(22) = P04.Enabled
        Is_Save(22) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' When shown modeless, Show returns at once with Is_Save still False, so the refresh below
        ' is skipped and Card_Closed handles it.
        If Users_Check(10) Then
            AddHandler New_Phone_List.FormClosed, AddressOf Card_Closed
            New_Phone_List.Show(Me)
        Else
            New_Phone_List.ShowDialog(Me)
        End If

        If Is_Save(22) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim New_Phone_List As New FrmZNE4

        ' T_NumRec 0 together with New_Edit True opens the form for a new record.
        T_NumRec = 0
        Is_Save(22) = False
        New_Edit(22) = True

        If Users_Check(10) Then
            AddHandler New_Phone_List.FormClosed, AddressOf Card_Closed
            New_Phone_List.Show(Me)
        Else
            New_Phone_List.ShowDialog(Me)
        End If

        If Is_Save(22) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set here, just before ClassPrinterE prints the grid.
        Header = "* Telephone Book *"
        Footer = TQty.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 147
        FrmFixedE.ShowDialog(Me)

        If PassGo Then
            ' The column layout may have changed, so the lists are reloaded before the query is
            ' rebuilt.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog works on this grid, which is assigned before it opens.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub Job_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Job.SelectedIndexChanged
        ' A new Job choice refreshes at once; the text boxes refresh only on Enter.
        Flex_Ref()
    End Sub

    Private Sub FirstName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FirstName.KeyDown, LastName.KeyDown, Phone1.KeyDown, Phone3.KeyDown, Mark.KeyDown, Job.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops Enter from moving the grid to the next row, so the edit opens for the row that
            ' has focus.
            e.SuppressKeyPress = True
            Dim New_Phone_List As New FrmZNE4
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            New_Edit(22) = P04.Enabled
            Is_Save(22) = False
            If Users_Check(10) Then
                AddHandler New_Phone_List.FormClosed, AddressOf Card_Closed
                New_Phone_List.Show(Me)
            Else
                New_Phone_List.ShowDialog(Me)
            End If

            If Is_Save(22) Then
                Flex_Ref()
            End If
        End If
    End Sub

End Class
