''' <summary>
''' Lists the data files registered for the current database type in the local DataBase.Mdb catalog,
''' and lets the user open, rename, re-point, add, delete or mark one of them as default. Ref_Flex
''' reloads the grid from the [Files] table. It runs on load, after New or Delete, and after the
''' type option changes. Every catalog update finds its row through the hidden Id in grid column 0.
''' Open_Database connects to the selected file and checks the ACC_D row count. It then shows the
''' password form and closes this form if PassGo is still true. Shared globals DatabaseType,
''' DataName, NameData and PassGo carry state between this form and the rest of the program.
''' </summary>
Public Class FrmOpenE
    ''' <summary>
    ''' Holds the "Files" table that the grid binds to. Ref_Flex clears and refills it rather than
    ''' creating a new one.
    ''' </summary>
    Dim DataSet1 As New DataSet
    Dim DataRc As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' The catalog connection is opened, read and closed inside this call, so the grid shows a
    ''' disconnected copy of the rows.
    ''' </summary>
    Private Sub Ref_Flex()
        On Error Resume Next
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataSet1.Clear()
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        ' Only rows whose SType equals the current DatabaseType are loaded, so switching the
        ' option shows a different list.
        DataRc = New OleDb.OleDbDataAdapter("Select * From [Files] Where [SType] = " & DatabaseType, Cn)
        DataRc.Fill(DataSet1, "Files")
        CLose_DataBaseAccess(Cn)
        DG.DataSource = DataSet1
        DG.DataMember = "Files"
        ' Columns are addressed by position in the [Files] layout. Column 0 is the Id that every
        ' Update and Delete reads, so it stays in the grid even though it is hidden.
        DG.Columns(0).Visible = False
        DG.Columns(4).Visible = False
        DG.Columns(1).HeaderText = "DataName"
        DG.Columns(2).HeaderText = "FileName"
        DG.Columns(3).HeaderText = "Default"
        DG.Columns(1).Width = 260
        DG.Columns(3).Width = 70
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).ReadOnly = True
        DG.Columns(2).ReadOnly = True
        DG.Columns(3).ReadOnly = False
        DG.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' With rows present, Ok and Edit are enabled, and New and Delete follow Users_CheckL(169).
        ' With an empty list only New is enabled, whatever that check returns.
        If DG.RowCount > 0 Then
            CmdOk.Enabled = True
            CmdEdit.Enabled = True
            CmdNew.Enabled = Users_CheckL(169)
            CmdDel.Enabled = Users_CheckL(169)
        Else
            CmdOk.Enabled = False
            CmdEdit.Enabled = False
            CmdNew.Enabled = True
            CmdDel.Enabled = False
        End If

        DG.Focus()
        ' The server settings button appears only for the non-Access types.
        If DatabaseType = DatabaseTypes.Access Then
            CmdServer.Visible = False
        Else
            CmdServer.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the current row's file. FileName goes into DataName and the display name into NameData
    ''' before connecting.
    ''' </summary>
    Private Sub Open_Database()
        If DG.RowCount = 0 Then Exit Sub
        Dim DataX As DataTable
        DG.Focus()
        NameData = DG.Item(1, DG.CurrentRow.Index).Value
        DataName = DG.Item(2, DG.CurrentRow.Index).Value
        GeneralConnection(DataName, True)
        If PassGo Then
            ' When Get_Flash_Serial returns an empty string, the row count of ACC_D decides
            ' access. For example, 100 rows passes, but 101 fails unless the registry value Num
            ' under the STitle key equals Get_Serial(MacAddress()). DataX is used only for that
            ' count.
            If Get_Flash_Serial() = "" Then
                DataX = New DataTable
                ' The same query runs on whichever provider's shared command object matches
                ' DatabaseType.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GDR = Nothing
                    GSQLCmd.CommandType = CommandType.Text
                    GSQLCmd.CommandText = "SELECT * FROM ACC_D"
                    GDR = GSQLCmd.ExecuteReader
                    DataX.Load(GDR)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDR = Nothing
                    AccessCmd.CommandType = CommandType.Text
                    AccessCmd.CommandText = "SELECT * FROM ACC_D"
                    AccessDR = AccessCmd.ExecuteReader
                    DataX.Load(AccessDR)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MyDR = Nothing
                    MySQLCmd.CommandType = CommandType.Text
                    MySQLCmd.CommandText = "SELECT * FROM ACC_D"
                    MyDR = MySQLCmd.ExecuteReader
                    DataX.Load(MyDR)
                    MyDR.Close()
                End If
                If DataX.Rows.Count > 100 Then
                    PassGo = False
                Else
                    PassGo = True
                End If
                DataX.Clear()
                If PassGo = False Then
                    If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", "0") = Get_Serial(MacAddress()) Then
                        PassGo = True
                    End If
                End If
            End If
            ' LPass is reset before FrmPassE, and PassGo is read again after that dialog returns.
            ' False clears DataName and closes all three provider connections. True runs
            ' Backup_Dealy and closes this form.
            If PassGo Then
                LPass = False
                FrmPassE.ShowDialog(Me)
                If PassGo = False Then
                    DataName = ""
                    GSQLConnection.Close()
                    AccessConnection.Close()
                    MySQLConnection.Close()
                Else
                    Call Backup_Dealy()
                    Me.Close()
                End If
            Else
                ' On this failure path all three provider connections are closed, not only the one
                ' that was opened.
                MsgBox(LMessage(1), MsgBoxStyle.Exclamation, STitle)
                DataName = ""
                GSQLConnection.Close()
                AccessConnection.Close()
                MySQLConnection.Close()
            End If
        Else
            DataName = ""
        End If
    End Sub
    ''' <summary>
    ''' Setting a radio's Checked value here fires CheckedChanged when the value actually changes.
    ''' For Option1 and Option2 that handler writes SType and reloads before the explicit Ref_Flex
    ''' call.
    ''' </summary>
    Private Sub FrmOpenE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DatabaseType = DatabaseTypes.SQLServer Then
            Option1.Checked = True
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Option2.Checked = True
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Option3.Checked = True
        End If
        Call Ref_Flex()
    End Sub
    ''' <summary>
    ''' A double-click on the DataName column asks for a new name. An empty answer, which is also
    ''' what Cancel returns, changes nothing. A double-click on the Default column flips that cell
    ''' and writes the new value to [Type].
    ''' </summary>
    Private Sub DG_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.DoubleClick
        Dim SS As String
        If DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 1 Then

            SS = DG.Item(1, DG.CurrentRow.Index).Value
            SS = InputBox(LMessage(4), STitle, SS)
            If SS <> "" Then
                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = Cn
                Cmd.CommandText = "UPDATE [Files] SET DataName = ? Where [Id] = " & DG.Item(0, DG.CurrentRow.Index).Value
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SS)
                Try
                    Cmd.ExecuteNonQuery()
                Finally
                    Cmd.Parameters.Clear()
                    CLose_DataBaseAccess(Cn)
                End Try
                ' The grid cell is updated only after ExecuteNonQuery succeeds. If it throws, the
                ' Finally block still clears the parameters and closes the catalog, and this line
                ' is skipped.
                DG.Item(1, DG.CurrentRow.Index).Value = SS
            End If
        ElseIf DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 3 Then
            If DG.Item(3, DG.CurrentRow.Index).Value Then
                DG.Item(3, DG.CurrentRow.Index).Value = False
            Else
                DG.Item(3, DG.CurrentRow.Index).Value = True
            End If
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = Cn
            Cmd.CommandText = "UPDATE [Files] SET [Type] = " & DG.Item(3, DG.CurrentRow.Index).Value & " Where [Id] = " & DG.Item(0, DG.CurrentRow.Index).Value
            Cmd.ExecuteNonQuery()
            CLose_DataBaseAccess(Cn)
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the selected row. SuppressKeyPress keeps the grid from moving to the next row
    ''' before Open_Database reads CurrentRow.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            e.SuppressKeyPress = True
            Call Open_Database()
        End If
    End Sub

    Private Sub CmdServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdServer.Click
        FrmServer.ShowDialog(Me)
        ' DataName is cleared so no file name is carried out of the server dialog.
        DataName = ""
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Call Open_Database()
    End Sub
    ''' <summary>
    ''' Server types pick a database name from FrmLServer, while Access picks a .DAT file by its
    ''' full path. Either way the value is stored uppercased in FileName, using DataName as a
    ''' temporary.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            If FrmLServer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                DataName = UCase(FrmLServer.List1.Text)
                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = Cn
                Cmd.CommandText = "UPDATE [Files] SET FileName = ? Where [Id] = " & DG.Item(0, DG.CurrentRow.Index).Value
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@FileName", DataName)
                ' Under On Error Resume Next, clearing Err here makes Err.Number reflect only the
                ' update. The grid cell changes only if the catalog opened and the update raised
                ' no error.
                Err.Clear()
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                If PassGo AndAlso Err.Number = 0 Then DG.Item(2, DG.CurrentRow.Index).Value = DataName
                CLose_DataBaseAccess(Cn)
            End If
        Else
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            ' FileName was set to empty first, so a cancelled dialog leaves SafeFileName empty and
            ' skips the update.
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                DataName = UCase(FrmMain.OpenFileDialog1.FileName)
                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = Cn
                Cmd.CommandText = "UPDATE [Files] SET FileName = ? Where [Id] = " & DG.Item(0, DG.CurrentRow.Index).Value
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@FileName", DataName)
                Err.Clear()
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                If PassGo AndAlso Err.Number = 0 Then DG.Item(2, DG.CurrentRow.Index).Value = DataName
                CLose_DataBaseAccess(Cn)
            End If
        End If
        ' DataName is cleared because it held only the new file name, not an opened database.
        DataName = ""
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        FrmNewE.ShowDialog(Me)
        DataName = ""
        ' The list is reloaded so the added row appears and the button states are recomputed.
        Call Ref_Flex()
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, STitle) = MsgBoxResult.Yes Then
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = Cn
            DG.Focus()
            ' The row is deleted by its hidden Id. The following Ref_Flex recomputes the button
            ' states, for example disabling Ok when the last row is removed.
            Cmd.CommandText = "Delete From [Files] Where [Id] = " & DG.Item(0, DG.CurrentRow.Index).Value
            Cmd.ExecuteNonQuery()
            CLose_DataBaseAccess(Cn)
            DataName = ""
            Call Ref_Flex()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        DataName = ""
        Me.Close()
    End Sub
    ''' <summary>
    ''' The chosen type is written to every row of ConnectionToServer, because the update has no
    ''' Where clause. The list is then reloaded for that type.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        If Option1.Checked Then
            DatabaseType = DatabaseTypes.SQLServer
        ElseIf Option2.Checked Then
            DatabaseType = DatabaseTypes.Access
        ElseIf Option3.Checked Then
            DatabaseType = DatabaseTypes.MySql
        End If
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = Cn
        Cmd.CommandText = "UPDATE ConnectionToServer SET [SType] = " & DatabaseType
        Cmd.ExecuteNonQuery()
        Cn.Close()
        Call Ref_Flex()
    End Sub

End Class
