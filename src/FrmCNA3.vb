''' <summary>
''' Edits one row of the Stock_W table, a group with a code, a name, a user name and a Note value,
''' against whichever of SQL Server, Access or MySQL DatabaseType selects. NumRec picks the row, and
''' 0 means a row not yet stored. Fill_Card reads the row into the controls and into the L-prefixed
''' copies, and S_Save writes it back. S_Save validates first, then calls Is_Older, which reports
''' through the shared Ok flag whether the code or name belongs to another row; the New and Exit
''' handlers read Ok after saving to decide whether to go on. Note is shared by the picture and
''' colour pickers and holds either an image file name under Users_Text04 or an RGB string.
''' </summary>
Public Class FrmCNA3
    ''' <summary>
    ''' NumRec 0 means no row exists yet, and S_Save then creates one and keeps its number. Ok
    ''' carries the results of Is_Older and S_Save back to their callers.
    ''' </summary>
    Dim NumRec As Long = 0, Ok As Boolean = False
    ''' <summary>
    ''' LCode, LName and LUserName hold the values as last loaded or saved, so S_Save can detect a
    ''' rename and find old references by LName. FileName is the value written to Note.
    ''' </summary>
    Dim LCode As String, LName As String, LUserName As String, FileName As String

    Private Sub Fill_Card()
        ' Under Resume Next a missing row or a failing picture load does not stop the method, and
        ' fields already filled keep their values.
        On Error Resume Next

        Cmd_Del.Enabled = False
        SCode.Text = "" : SName.Text = "" : UserName.Text = "" : LUserName = ""
        LCode = "" : LName = "" : FileName = ""
        ' This code stays in the box only when no row matches NumRec, as on a new card.
        SCode.Text = Read_SCode_Stock("Stock_W")

        Picx1.ImageLocation = ""
        Picx1.Refresh()

        Text = "بطاقة المجموعة / جديد"

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Stock_W Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                LCode = GDR("Code") : LName = GDR("Name")
                SCode.Text = GDR("Code") : SName.Text = GDR("Name") : FileName = GDR("Note")

                LUserName = GDR("UserName")
                UserName.Text = GDR("UserName")

                Text = "بطاقة المجموعة / " & GDR("LastDate")

                ' When Note holds a colour string instead of a file name, this load fails and
                ' Resume Next carries on.
                Picx1.Load(Users_Text04 & FileName)
            End If : GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM Stock_W Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                LCode = AccessDR("Code") : LName = AccessDR("Name")
                SCode.Text = AccessDR("Code") : SName.Text = AccessDR("Name") : FileName = AccessDR("Note")

                LUserName = AccessDR("UserName")
                UserName.Text = AccessDR("UserName")

                Text = "بطاقة المجموعة / " & AccessDR("LastDate")

                Picx1.Load(Users_Text04 & FileName)
            End If : AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_W Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                LCode = MyDR("Code") : LName = MyDR("Name")
                SCode.Text = MyDR("Code") : SName.Text = MyDR("Name") : FileName = MyDR("Note")

                LUserName = MyDR("UserName")
                UserName.Text = MyDR("UserName")

                Text = "بطاقة المجموعة / " & MyDR("LastDate")

                Picx1.Load(Users_Text04 & FileName)
            End If : MyDR.Close()
        End If

        LColor.BackColor = Color.White
        ' A non-empty name of an existing file counts as a picture and enables removal; otherwise
        ' Note is tried as a colour.
        If IO.File.Exists(Users_Text04 & FileName) And FileName <> "" Then
            Cmd_Del.Enabled = True
        Else
            ' Colours are stored as "RRR; GGG; BBB", 13 characters with semicolons at 3 and 8. For
            ' example "012; 200; 007" gives R 12, G 200 and B 7 from the substrings at 0, 5 and
            ' 10.
            If FileName.Length = 13 Then
                If FileName.Substring(3, 1) = ";" And FileName.Substring(8, 1) = ";" Then
                    LColor.BackColor = Color.FromArgb(CInt(FileName.Substring(0, 3)), CInt(FileName.Substring(5, 3)), CInt(FileName.Substring(10, 3)))
                End If
            End If
        End If

        Majed()
    End Sub
    Private Sub Majed()
        ' Save and New availability are refreshed after every load from New_Edit(7) and
        ' Users_CheckL(137).
        CmdSave.Enabled = New_Edit(7)

        CmdNew.Enabled = Users_CheckL(137)

    End Sub

    ''' <summary>
    ''' Ok ends True only when no returned row has a Number other than NumRec. For a new card
    ''' (NumRec 0) any match blocks the save. When editing row 5 and rows 5 and 9 both match, Ok
    ''' turns False once row 9 is read, whatever the order.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Apostrophes are doubled so a name containing one stays a single SQL literal; the
            ' other branches do the same.
            GSQLCmd.CommandText = "Select [Number] From [Stock_W] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Or [Name] = '" & Replace(SName.Text, "'", "''") & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                ' A row found by code or by name blocks the save unless it is the record being
                ' edited. Every returned row is compared.
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
                While Ok AndAlso GDR.Read()
                    If GDR("Number") <> NumRec Then Ok = False
                End While
            End If : GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Stock_W] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Or [Name] = '" & Replace(SName.Text, "'", "''") & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
                While Ok AndAlso AccessDR.Read()
                    If AccessDR("Number") <> NumRec Then Ok = False
                End While
            End If : AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Stock_W Where Code = '" & Replace(SCode.Text, "'", "''") & "' Or Name = '" & Replace(SName.Text, "'", "''") & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
                While Ok AndAlso MyDR.Read()
                    If MyDR("Number") <> NumRec Then Ok = False
                End While
            End If : MyDR.Close()
        End If
        ' A failed lookup can still pass through the If above under Resume Next, so it blocks here.
        If Err.Number <> 0 Then Ok = False
    End Sub

    ''' <summary>
    ''' On return Ok tells the caller whether the row was written. Code and name must both be
    ''' non-blank before anything is looked up.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        ' The connection opened here is closed at the end, or before the early exit when the
        ' update fails.
        Open_Net()

        If SCode.Text.Trim = "" Then
            MsgBox("! أدخل رمز المجموعة أولاً", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : SCode.SelectAll() : Ok = False
        ElseIf SName.Text.Trim = "" Then
            MsgBox("! أدخل إسم المجموعة أولاً", MsgBoxStyle.Exclamation, STitle)
            SName.Focus() : SName.SelectAll() : Ok = False
        Else
            Is_Older()

            If Ok Then
                ' Clearing the error state here means the check after the update reports only
                ' failures from the insert and update.
                Err.Clear()
                ' A new row is created first so the update below has a Number to target. NumRec
                ' keeps that number, so later saves update the same row.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(17, "Stock_W")

                Data_UpDate("Stock_W", "[Code] = '" & Replace(SCode.Text, "'", "''") & "', [Name] = '" & Replace(SName.Text, "'", "''") & "', [Note] = '" & Replace(FileName, "'", "''") _
                    & "', [UserName] = '" & Replace(UserName.Text, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    Ok = False
                    Close_Net()
                    Exit Sub
                End If

                ' This runs only for a row that was loaded or saved before, since LCode is
                ' non-empty. Stock_A, Stock_G and Constants refer to the group by name, so their
                ' rows with the old LName move to the new name, and Stock_A also takes Place from
                ' UserName.
                If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text Or LUserName <> UserName.Text) Then
                    Data_UpDate("Stock_A", "[SGroup] = '" & Replace(SName.Text, "'", "''") & "', [Place] = '" & Replace(UserName.Text, "'", "''") & "'", " Where [SGroup] = '" & Replace(LName, "'", "''") & "'")
                    Data_UpDate("Stock_G", "[SGroup] = '" & Replace(SName.Text, "'", "''") & "'", " Where [SGroup] = '" & Replace(LName, "'", "''") & "'")
                    Data_UpDate("Constants", "[SGroup] = '" & Replace(SName.Text, "'", "''") & "'", " Where [SGroup] = '" & Replace(LName, "'", "''") & "'")
                End If

                If Users_Group = LName Then Users_Group = SName.Text

                ' Moving the baseline means the next save compares against what is now stored.
                LCode = SCode.Text : LName = SName.Text : LUserName = UserName.Text

                Is_Save(7) = True
                SCode.Focus()
            Else
                MsgBox("رمز أو إسم المجموعة موجود مسبقاً", MsgBoxStyle.Exclamation, STitle)
                SCode.Focus() : Ok = False
            End If
        End If

        Close_Net()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True, so answering No, or getting no prompt, still opens a blank card. A
        ' failed save leaves Ok False and keeps the current card.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim MSG As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If MSG = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If MSG = vbYes Then S_Save()
        End If
        If Ok = True Then
            New_Edit(7) = True : NumRec = 0
            Fill_Card() : SCode.Focus()
        End If : Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor : S_Save() : Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Cancel keeps the form open, and a failed save also keeps it open through Ok.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim MSG As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If MSG = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If MSG = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Cmd_Photo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next

        FrmMain.OpenFileDialog1.Filter = ("JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG")
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Users_Text04
        FrmMain.OpenFileDialog1.ShowDialog()

        ' Cancelling the dialog leaves its FileName empty, so the picture stays unchanged.
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' Only the bare file name is kept, and it is loaded and later saved relative to
            ' Users_Text04.
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & FileName)
        End If
    End Sub
    Private Sub Cmd_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Del.Click
        ' Emptying FileName clears Note on the next save, whether it held a picture or a colour.
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = "" : Picx1.Refresh()
    End Sub
    Private Sub Picx1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        ' The file opens in its associated program, and failures are ignored.
        If FileName <> "" Then Process.Start(Users_Text04 & FileName)
    End Sub

    Private Sub FrmCNA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' The shortcuts press the buttons through focus and Enter, so they run the same Click
            ' handlers. F9 and F10 act only while their button is enabled.
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmCNA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(UserName, "Stock_W", "UserName")

        ' White is the default colour; Fill_Card also resets it before reading a stored one.
        LColor.BackColor = Color.White

        ' A T_NumRec of 0 opens a blank card.
        NumRec = T_NumRec
        Fill_Card()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, SName.KeyPress
        ' Typed apostrophes are dropped, and the SQL still doubles any that arrive by paste.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub LColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LColor.Click

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The colour replaces any picture name in FileName, so the next save stores it in
            ' Note. For example R 12, G 200, B 7 becomes "012; 200; 007", the 13-character form
            ' Fill_Card parses.
            FileName = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            LColor.BackColor = Color.FromArgb(CInt(ColorDialog1.Color.R), CInt(ColorDialog1.Color.G), Format(ColorDialog1.Color.B))
        End If

    End Sub

End Class
