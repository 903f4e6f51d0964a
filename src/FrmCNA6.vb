''' <summary>
''' Edits one row of the Stock_V table. On load, the row whose Number equals NumRec (taken from
''' T_NumRec) fills the code, name and note boxes, and a zero NumRec leaves a blank card with a
''' proposed code. Saving first checks that no other row holds the same code or name. It creates a
''' row when NumRec is zero, then writes the fields with the user and date. If a saved record was
''' renamed, the old name is replaced in Stock_B, Stock_G and Constants. LCode and LName keep the
''' last loaded or saved values for that rename, and Ok carries success back to the button handlers.
''' </summary>
Public Class FrmCNA6

    ''' <summary>
    ''' Number of the row on the card; zero means the record is not yet in Stock_V, and S_Save
    ''' replaces it with the number returned by Add_Rec_Empty.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Result flag shared by Is_Older, S_Save and the New and Exit handlers; those handlers set it
    ''' True before S_Save, so a save that is skipped or succeeds leaves it True.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Code as last loaded or saved; it stays empty on a new card, which is how S_Save tells a
    ''' first save from an edit.
    ''' </summary>
    Dim LCode As String
    Dim LName As String
    '=========================================================================================[ Fill Card   ]=====================================================================================
    Private Sub Fill_Card()
        On Error Resume Next
        SCode.Text = ""
        SName.Text = ""
        Note.Text = ""

        LCode = ""
        LName = ""

        ' The proposed code is set before the lookup, so it survives only when no row matches
        ' NumRec, as with NumRec = 0.
        SCode.Text = Read_SCode_Stock("Stock_V")
        Me.Text = "بطاقة المستودع / جديد"

        If DatabaseType = DatabaseTypes.SQLServer Then                                'Sql
            GSQLCmd.CommandText = "SELECT * FROM Stock_V Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                LCode = GDR("Code")
                LName = GDR("Name")
                SCode.Text = GDR("Code")
                SName.Text = GDR("Name")
                Note.Text = GDR("Note")
                ' The title shows the user and date that S_Save stored on the last save.
                Me.Text = "بطاقة المستودع / " & GDR("UserName") & " - " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then                            'Access
            AccessCmd.CommandText = "SELECT * FROM Stock_V Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                LCode = AccessDR("Code")
                LName = AccessDR("Name")
                SCode.Text = AccessDR("Code")
                SName.Text = AccessDR("Name")
                Note.Text = AccessDR("Note")
                Me.Text = "بطاقة المستودع / " & AccessDR("UserName") & " - " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then                            'MySql
            MySQLCmd.CommandText = "SELECT * FROM Stock_V Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                LCode = MyDR("Code")
                LName = MyDR("Name")
                SCode.Text = MyDR("Code")
                SName.Text = MyDR("Name")
                Note.Text = MyDR("Note")
                Me.Text = "بطاقة المستودع / " & MyDR("UserName") & " - " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If

        Majed()
    End Sub
    '=====================================================================================[ Majed Inv Sub  ]==========================================================================================
    Private Sub Majed()
        ' Save follows the New_Edit(8) flag, which CmdNew sets True before clearing the card; New
        ' follows Users_CheckL(133).
        CmdSave.Enabled = New_Edit(8)
        CmdNew.Enabled = Users_CheckL(133)
    End Sub
    '=========================================================================================[ SqlText     ]=====================================================================================
    Private Function SqlText(ByVal Value As String) As String
        ' Single quotes are doubled so the value stays inside a quoted literal, e.g. O'Neil
        ' becomes O''Neil; backslashes are doubled for MySQL only, where they also escape. Nothing
        ' passes through unchanged.
        If Value Is Nothing Then Return Value
        SqlText = Value.Replace("'", "''")
        If DatabaseType = DatabaseTypes.MySql Then SqlText = SqlText.Replace("\", "\\")
    End Function
    '=========================================================================================[ Is_Older    ]=====================================================================================
    Private Sub Is_Older()
        On Error GoTo Failed

        ' Ok ends True only when every row with the same code or name is this record. Editing
        ' record 5 with its code unchanged finds row 5 only, giving True; a new card (NumRec 0)
        ' matching row 3 gives False.
        If DatabaseType = DatabaseTypes.SQLServer Then                                'Sql
            GSQLCmd.CommandText = "Select [Number] From [Stock_V] Where [Code] = '" & SqlText(SCode.Text) & "' Or [Name] = '" & SqlText(SName.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            ' Every matching row is read. A match on this record's own Number passes, so saving
            ' an unchanged code or name on an edit is allowed.
            Ok = True
            Do While GDR.Read()
                If GDR("Number") <> NumRec Then Ok = False
            Loop
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then                            'Access
            AccessCmd.CommandText = "Select [Number] From [Stock_V] Where [Code] = '" & SqlText(SCode.Text) & "' Or [Name] = '" & SqlText(SName.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            Ok = True
            Do While AccessDR.Read()
                If AccessDR("Number") <> NumRec Then Ok = False
            Loop
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then                            'MySql
            MySQLCmd.CommandText = "Select Number From Stock_V Where Code = '" & SqlText(SCode.Text) & "' Or Name = '" & SqlText(SName.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            Ok = True
            Do While MyDR.Read()
                If MyDR("Number") <> NumRec Then Ok = False
            Loop
            MyDR.Close()
        End If
        Exit Sub
Failed:
        ' Any error during the check lands here, and S_Save then reports it as a duplicate code or
        ' name.
        Ok = False
    End Sub
    '=========================================================================================[ Save Sub    ]=====================================================================================
    Private Sub S_Save()
        On Error Resume Next
        ' Every path out of S_Save calls Close_Net, including the early exit after a failed
        ' update.
        Open_Net()

        ' A blank code or name stops the save with Ok False, so the New and Exit handlers keep the
        ' form as it is.
        If SCode.Text.Trim = "" Then
            MsgBox("! أدخل رمز المستودع أولاً", MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : SCode.SelectAll() : Ok = False
        ElseIf SName.Text.Trim = "" Then
            MsgBox("! أدخل إسم المستودع أولاً", MsgBoxStyle.Exclamation, STitle) : SName.Focus() : SName.SelectAll() : Ok = False
        Else
            Call Is_Older()
            If Ok = True Then
                ' Clearing here makes the check below reflect only the insert and update, not
                ' errors ignored earlier.
                Err.Clear()
                ' A new card first gets an empty row and its Number, so the single UPDATE below
                ' serves both new and existing records.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(17, "Stock_V")

                Call Data_UpDate("Stock_V", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    Ok = False
                    Close_Net()
                    Exit Sub
                End If
                ' Runs only for a record that was loaded or saved before and whose code or name
                ' changed. Rows in the other tables refer to the record by name, so they move from
                ' LName to the new name. With only the code changed, old and new names are equal
                ' and nothing is altered.
                If LCode <> "" And ((LCode <> SCode.Text) Or (LName <> SName.Text)) Then
                    Call Data_UpDate("Stock_B", "[Stock] = '" & SqlText(SName.Text) & "'", " Where [Stock] = '" & SqlText(LName) & "'")
                    Call Data_UpDate("Stock_G", "[Stock] = '" & SqlText(SName.Text) & "'", " Where [Stock] = '" & SqlText(LName) & "'")
                    Call Data_UpDate("Constants", "[Stock] = '" & SqlText(SName.Text) & "'", " Where [Stock] = '" & SqlText(LName) & "'")
                End If
                ' Keeps the current user's stock setting pointing at the renamed record.
                If Users_Stock = LName Then Users_Stock = SName.Text

                ' Updating LCode and LName makes a later save on the same card compare against
                ' these values rather than the originally loaded ones.
                LCode = SCode.Text : LName = SName.Text : Is_Save(8) = True : SCode.Focus()
            Else
                MsgBox("رمز أو إسم المستودع موجود مسبقاً", MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False
            End If
        End If

        Close_Net()
    End Sub
    '=========================================================================================[ New Click   ]=====================================================================================
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Preset so that answering No, or getting no prompt, still clears the card; only a failed
        ' save (Ok False) keeps the entries.
        Ok = True
        Dim Result As Integer
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Result = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' Cancel leaves before the cursor is changed, so nothing needs restoring.
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then Call S_Save()
        End If

        If Ok = True Then
            ' With NumRec at zero, Fill_Card finds no row and shows a fresh code, and Majed
            ' re-enables Save from the flag set here.
            New_Edit(8) = True : NumRec = 0 : Call Fill_Card()
            SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub
    '=========================================================================================[ Save Click  ]=====================================================================================
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        Call S_Save()
        Cursor = Cursors.Default
    End Sub
    '=========================================================================================[ Exit Click   ]=====================================================================================
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Result As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Result = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            ' As in CmdNew_Click, the form closes after No or a successful save, but stays open
            ' when S_Save sets Ok False.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then Call S_Save()
            Cursor = Cursors.Default
            If Ok = True Then Call Close()
        Else
            Call Close()
        End If
    End Sub
    '=========================================================================================[ FrmCN6 KeyDown ]==================================================================================
    Private Sub FrmCNA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses a button and sends Enter, so the same click handlers run as for a
        ' mouse click.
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
    '=========================================================================================[ FrmCNA6 Load   ]==================================================================================
    Private Sub FrmCNA6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' T_NumRec is read once here; zero opens a blank card for a new record.
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub
    '=========================================================================================[ SCode KeyD     ]==================================================================================
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown
        ' Enter moves focus to the next control in all three boxes.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    '=========================================================================================[ SCode KeyPre   ]==================================================================================
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, SName.KeyPress, Note.KeyPress
        ' Typed single quotes are dropped in all three boxes; SqlText still escapes any quotes
        ' that reach the values another way.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
