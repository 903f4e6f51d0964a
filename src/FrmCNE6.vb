''' <summary>
''' Loads one Stock_V row selected by NumRec into a warehouse card, lets the user edit its code,
''' name and note, and saves it back through the SQL Server, Access or MySQL branch chosen by
''' DatabaseType. S_Save first checks that both fields are filled in and that Is_Older finds no
''' other row with the same code or name, inserts an empty row when NumRec is 0, and then updates
''' the row. When the name changes, the new name is also written into Stock_B, Stock_G and
''' Constants. The Ok flag carries the outcome back to the New and Exit handlers, which clear or
''' close the form only when it stays True. LCode and LName hold the values last loaded or saved,
''' and the rename step compares against them.
''' </summary>
Public Class FrmCNE6

    ''' <summary>
    ''' Zero marks an unsaved card; the first successful save replaces it with the number
    ''' Add_Rec_Empty returns, so later saves update that row.
    ''' </summary>
    Dim NumRec As Long = 0 ' الرقم المسلسل
    ''' <summary>
    ''' Handlers set this True before calling S_Save, and any failed check or database error sets it
    ''' False, so the form is not cleared or closed.
    ''' </summary>
    Dim Ok As Boolean = False

    ''' <summary>
    ''' Empty until a row is loaded or saved, which makes S_Save skip the rename step for a
    ''' brand-new card.
    ''' </summary>
    Dim LCode As String ' رمز المستودع
    Dim LName As String ' اسم المستودع

    ''' <summary>
    ''' Fields are cleared and SCode is filled with the suggested code first, so a NumRec that
    ''' matches no row leaves a blank new card. Under On Error Resume Next, a failed read or a null
    ''' column leaves the remaining fields as they are and still reaches Majed.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SCode.Text = ""
        SName.Text = ""
        Note.Text = ""

        LCode = ""
        LName = ""

        SCode.Text = Read_SCode_Stock("Stock_V")
        Me.Text = "Warehouse Card / New"

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Stock_V Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            ' Read is called only once, so only the first matching row is shown.
            GDR.Read()
            If GDR.HasRows Then
                LCode = GDR.Item("Code")
                LName = GDR.Item("Name")
                SCode.Text = GDR.Item("Code")
                SName.Text = GDR.Item("Name")
                Note.Text = GDR.Item("Note")
                Me.Text = "Warehouse Card / " & GDR.Item("UserName") & " - " & GDR.Item("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM Stock_V Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                LCode = AccessDR.Item("Code")
                LName = AccessDR.Item("Name")
                SCode.Text = AccessDR.Item("Code")
                SName.Text = AccessDR.Item("Name")
                Note.Text = AccessDR.Item("Note")
                Me.Text = "Warehouse Card / " & AccessDR.Item("UserName") & " - " & AccessDR.Item("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_V Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                LCode = MyDR.Item("Code")
                LName = MyDR.Item("Name")
                SCode.Text = MyDR.Item("Code")
                SName.Text = MyDR.Item("Name")
                Note.Text = MyDR.Item("Note")
                Me.Text = "Warehouse Card / " & MyDR.Item("UserName") & " - " & MyDR.Item("LastDate")
            End If
            MyDR.Close()
        End If
        ' Runs after every load, including after New, so the button states always follow
        ' New_Edit(8) and Users_CheckL(133).
        Majed()
    End Sub

    Private Sub Majed()
        CmdSave.Enabled = New_Edit(8)
        CmdNew.Enabled = Users_CheckL(133)

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, and on MySQL also
    ''' doubles backslashes, which it treats as escapes. For example O'Hara becomes O''Hara, and on
    ''' MySQL a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Sql_Text = Value.Replace("'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Sql_Text = Sql_Text.Replace("\", "\\")
    End Function

    Private Sub Is_Older()
        ' Any error from the query jumps to Failed and leaves Ok False, so the save is refused.
        ' When editing record 5, a match only on row 5 keeps Ok True, while a second match on row
        ' 9 clears it. For a new card, NumRec is 0, so any match clears it.
        On Error GoTo Failed
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Every matching row is read: Ok is True when no row other than the record being
            ' edited has this code or name.
            GSQLCmd.CommandText = "Select [Number] From [Stock_V] Where [Code] = '" & Sql_Text(SCode.Text) & "' Or [Name] = '" & Sql_Text(SName.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            Ok = True
            Do While GDR.Read()
                If GDR.Item("Number") <> NumRec Then Ok = False
            Loop
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Stock_V] Where [Code] = '" & Sql_Text(SCode.Text) & "' Or [Name] = '" & Sql_Text(SName.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            Ok = True
            Do While AccessDR.Read()
                If AccessDR.Item("Number") <> NumRec Then Ok = False
            Loop
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Stock_V Where Code = '" & Sql_Text(SCode.Text) & "' Or Name = '" & Sql_Text(SName.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            Ok = True
            Do While MyDR.Read()
                If MyDR.Item("Number") <> NumRec Then Ok = False
            Loop
            MyDR.Close()
        End If
        Exit Sub
Failed:
        Ok = False
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' Open_Net and Close_Net bracket the whole save, including every early exit.
        Open_Net()
        If SCode.Text.Trim = "" Then
            MsgBox("Type the warehouse code !", vbExclamation, STitle)
            SCode.Focus()
            SCode.SelectAll()
            Ok = False
        Else
            If SName.Text.Trim = "" Then
                MsgBox("Type the warehouse name !", vbExclamation, STitle)
                SName.Focus()
                SName.SelectAll()
                Ok = False
            Else
                Is_Older()
                If Ok = True Then
                    ' Clearing here means the checks below see only errors raised by the insert
                    ' and the update.
                    Err.Clear()
                    If NumRec = 0 Then
                        ' NumRec is kept even if the update below fails, so a retry updates this
                        ' row instead of inserting another one.
                        NumRec = Add_Rec_Empty(17, "Stock_V")
                    End If
                    If Err.Number = 0 Then Data_UpDate("Stock_V", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text) & "', [Note] = '" & Sql_Text(Note.Text) & "', [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, vbExclamation, STitle)
                        Ok = False
                        Close_Net()
                        Exit Sub
                    End If
                    ' تعديل أسماء المواد + أسماء المحضر + لوائح الجرد  --------------------------------
                    If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                        Call Data_UpDate("Stock_B", "[Stock] = '" & Sql_Text(SName.Text) & "'", " Where [Stock] = '" & Sql_Text(LName) & "'")
                        Call Data_UpDate("Stock_G", "[Stock] = '" & Sql_Text(SName.Text) & "'", " Where [Stock] = '" & Sql_Text(LName) & "'")
                        Call Data_UpDate("Constants", "[Stock] = '" & Sql_Text(SName.Text) & "'", " Where [Stock] = '" & Sql_Text(LName) & "'")
                    End If
                    ' Keeps the user's selected warehouse pointing at the renamed record.
                    If Users_Stock = LName Then
                        Users_Stock = SName.Text
                    End If
                    ' --------------------------------------------------------------------------------
                    LCode = SCode.Text
                    LName = SName.Text
                    Is_Save(8) = True
                    SCode.Focus()
                Else
                    MsgBox("Code or warehouse name already exists", vbExclamation, STitle)
                    SCode.Focus()
                    Ok = False
                End If
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Style 35 shows Yes/No/Cancel with a question icon. Cancel aborts, No discards the edits, and
    ''' Yes saves first and starts a new card only if the save leaves Ok True.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim DR As Integer
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            DR = MsgBox(LMessage(18), 35, STitle)
            ' This returns before the cursor is changed, so no reset is needed on this path.
            If DR = DialogResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If DR = DialogResult.Yes Then
                Call S_Save()
            End If
        End If
        If Ok = True Then
            New_Edit(8) = True
            NumRec = 0
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim DR As Integer
        ' The prompt appears only when saving is allowed. If the save fails, Ok turns False and
        ' the form stays open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            DR = MsgBox(LMessage(17), 35, STitle)
            If DR = DialogResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If DR = DialogResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmCNE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcut keys focus the matching button and send Enter, so the same click handlers and
        ' their permission checks run.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmCNE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' T_NumRec is set by the caller before the form loads, and a value of 0 opens an empty new
        ' card.
        NumRec = T_NumRec

        Fill_Card()

    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, the same as Tab.
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, SName.KeyPress, Note.KeyPress
        ' Blocks typed quotes only. Pasted text can still contain them, which is why Sql_Text
        ' escapes every value anyway.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

End Class
