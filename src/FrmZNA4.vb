''' <summary>
''' A single-record editor for the Phones table: Load takes the record number from T_NumRec,
''' Fill_Card shows that row, and S_Save writes every field back in one UPDATE. The NumRec field
''' carries the record key through all of this, and 0 means the record is not stored yet. Before
''' saving, Is_Older looks for another row with the same first name, last name, father and code. The
''' shared Ok flag carries the result from Is_Older to S_Save, and from S_Save to the New and Exit
''' handlers, so they can cancel their action when the save fails.
''' </summary>
Public Class FrmZNA4
    ''' <summary>
    ''' DS is reused by every Fill_Card call. NumRec is the [Number] key of the shown row; S_Save
    ''' sets it when it creates a row, so later saves update that same row.
    ''' </summary>
    Dim DS As New DataSet, NumRec As Long
    ''' <summary>
    ''' Ok is set by Is_Older and S_Save and read by CmdNew_Click and CmdExit_Click. Each caller
    ''' sets it to True first, so a path that skips the save still goes ahead.
    ''' </summary>
    Dim Ok As Boolean

    Private Sub Fill_Card()
        ' Every field is cleared first, so if no row has NumRec (for example NumRec = 0 for a new
        ' card) the form shows a blank card. On Error Resume Next also means a LastDate that CDate
        ' cannot parse just leaves the title unchanged.
        On Error Resume Next
        FirstName.Text = ""
        LastName.Text = ""
        Father.Text = ""
        Palce.Text = ""
        Birthday.Text = ""
        Nationality.Text = ""
        SCode.Text = ""
        DateBegin.Text = ""
        DateEnd.Text = ""
        Job.Text = ""
        Mark.Text = ""
        Mother.Text = ""
        ByName.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Fax.Text = ""
        EMail.Text = ""
        Web.Text = ""
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Note.Text = ""
        UserName.Checked = False

        ' NumRec is a Long, so it is joined into the query as a bare number, without quotes.
        Read_To_DataSet("SELECT * FROM Phones Where [Number] = " & NumRec, "Phones", DS)
        If DS.Tables("Phones").Rows.Count > 0 Then
            SCode.Text = DS.Tables("Phones").Rows(0).Item("Code").ToString
            FirstName.Text = DS.Tables("Phones").Rows(0).Item("FirstName").ToString
            LastName.Text = DS.Tables("Phones").Rows(0).Item("LastName").ToString
            Father.Text = DS.Tables("Phones").Rows(0).Item("Father").ToString
            Mother.Text = DS.Tables("Phones").Rows(0).Item("Mother").ToString
            Palce.Text = DS.Tables("Phones").Rows(0).Item("Palce").ToString
            Birthday.Text = DS.Tables("Phones").Rows(0).Item("Birthday").ToString
            DateBegin.Text = DS.Tables("Phones").Rows(0).Item("DateBegin").ToString
            DateEnd.Text = DS.Tables("Phones").Rows(0).Item("DateEnd").ToString
            Nationality.Text = DS.Tables("Phones").Rows(0).Item("Nationality").ToString
            Phone1.Text = DS.Tables("Phones").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("Phones").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("Phones").Rows(0).Item("Phone3").ToString
            Fax.Text = DS.Tables("Phones").Rows(0).Item("Fax").ToString
            EMail.Text = DS.Tables("Phones").Rows(0).Item("EMail").ToString
            Web.Text = DS.Tables("Phones").Rows(0).Item("Web").ToString
            Addr1.Text = DS.Tables("Phones").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("Phones").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("Phones").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("Phones").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("Phones").Rows(0).Item("Addr5").ToString
            Addr6.Text = DS.Tables("Phones").Rows(0).Item("Addr6").ToString
            Job.Text = DS.Tables("Phones").Rows(0).Item("Job").ToString
            Mark.Text = DS.Tables("Phones").Rows(0).Item("Mark").ToString
            ByName.Text = DS.Tables("Phones").Rows(0).Item("ByName").ToString
            Note.Text = DS.Tables("Phones").Rows(0).Item("Note").ToString
            ' Any non-empty UserName value ticks the box; only an empty or null value leaves it
            ' clear.
            If DS.Tables("Phones").Rows(0).Item("UserName").ToString <> "" Then
                UserName.Checked = True
            Else
                UserName.Checked = False
            End If
            Me.Text = "بطاقة دليل هاتف / " & Format(CDate(DS.Tables("Phones").Rows(0).Item("LastDate").ToString), R_Date)
        End If
        ' DataSet.Clear removes the loaded rows, so the next call does not show data from this
        ' record.
        DS.Clear()
        ' The Save button state is refreshed after every load.
        Majed()
    End Sub

    Private Sub Majed()
        ' The Save button's enabled state comes from New_Edit(22). Fill_Card and a successful
        ' S_Save both call this method.
        CmdSave.Enabled = New_Edit(22)
    End Sub

    ''' <summary>
    ''' Makes text fit inside a single-quoted SQL literal. Each ' becomes '', so O'Neil becomes
    ''' O''Neil. For MySql, each backslash is doubled first, so a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function

    Private Sub Is_Older()
        ' Any error in the lookup is caught by the check at the end, which sets Ok to False, so a
        ' failed query blocks the save. If DatabaseType matches none of the three branches, Ok
        ' keeps its earlier value.
        On Error Resume Next
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The duplicate check is an exact match on four fields: FirstName, LastName, Father
            ' and Code. Other fields may differ and still count as a duplicate.
            GSQLCmd.CommandText = "Select [Number] From [Phones] Where [FirstName] = '" & Sql_Text(FirstName.Text) & "' And [LastName] = '" & Sql_Text(LastName.Text) & "' And [Father] = '" & Sql_Text(Father.Text) & "' And [Code] = '" & Sql_Text(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is checked. If it is the record being edited (its Number
            ' equals NumRec), the save is allowed. If it is any other row, the save is blocked. A
            ' new card has NumRec = 0, so any match blocks it.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Phones] Where [FirstName] = '" & Sql_Text(FirstName.Text) & "' And [LastName] = '" & Sql_Text(LastName.Text) & "' And [Father] = '" & Sql_Text(Father.Text) & "' And [Code] = '" & Sql_Text(SCode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Phones Where FirstName = '" & Sql_Text(FirstName.Text) & "' And LastName = '" & Sql_Text(LastName.Text) & "' And Father = '" & Sql_Text(Father.Text) & "' And Code = '" & Sql_Text(SCode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If
        If Err.Number <> 0 Then Ok = False
    End Sub

    Private Sub S_Save()
        ' The steps run in this order: check the name, run the duplicate check, open the
        ' connection, create a row if needed, then update. Each failure sets Ok to False and
        ' returns, so the calling handler does not clear the card or close the form.
        On Error Resume Next
        ' A name of only spaces counts as empty here. The stored value is the untrimmed text.
        If FirstName.Text.Trim = "" Then
            MsgBox("أدخل الإسم أولاً", MsgBoxStyle.Exclamation, STitle)
            FirstName.Focus()
            Ok = False
            Exit Sub
        End If
        Is_Older()
        If Ok Then
            Open_Net()

            ' The error state is reset here, so the check after the update sees only errors from
            ' the insert and the update, not errors from Is_Older.
            Err.Clear()
            ' A new card gets an empty row from Add_Rec_Empty, and the number it returns becomes
            ' NumRec. The UPDATE below then fills that row, and later saves edit it instead of
            ' adding another.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(8, "Phones")

            ' LastDate is written as today's date in S_Date format. Fill_Card reads it back and
            ' shows it in R_Date format.
            Data_UpDate("Phones", "[Code] = '" & Sql_Text(SCode.Text) & _
                        "', [FirstName] = '" & Sql_Text(FirstName.Text) & _
                        "', [LastName] = '" & Sql_Text(LastName.Text) & _
                        "', [Father] = '" & Sql_Text(Father.Text) & _
                        "', [Mother] = '" & Sql_Text(Mother.Text) & _
                        "', [Palce] = '" & Sql_Text(Palce.Text) & _
                        "', [Birthday] = '" & Sql_Text(Birthday.Text) & _
                        "', [DateBegin] = '" & Sql_Text(DateBegin.Text) & _
                        "', [DateEnd] = '" & Sql_Text(DateEnd.Text) & _
                        "', [Nationality] = '" & Sql_Text(Nationality.Text) & _
                        "', [Phone1] = '" & Sql_Text(Phone1.Text) & _
                        "', [Phone2] = '" & Sql_Text(Phone2.Text) & _
                        "', [Phone3] = '" & Sql_Text(Phone3.Text) & _
                        "', [Fax] = '" & Sql_Text(Fax.Text) & _
                        "', [EMail] = '" & Sql_Text(EMail.Text) & _
                        "', [Web] = '" & Sql_Text(Web.Text) & _
                        "', [Addr1] = '" & Sql_Text(Addr1.Text) & _
                        "', [Addr2] = '" & Sql_Text(Addr2.Text) & _
                        "', [Addr3] = '" & Sql_Text(Addr3.Text) & _
                        "', [Addr4] = '" & Sql_Text(Addr4.Text) & _
                        "', [Addr5] = '" & Sql_Text(Addr5.Text) & _
                        "', [Addr6] = '" & Sql_Text(Addr6.Text) & _
                        "', [Job] = '" & Sql_Text(Job.Text) & _
                        "', [Mark] = '" & Sql_Text(Mark.Text) & _
                        "', [ByName] = '" & Sql_Text(ByName.Text) & _
                        "', [Note] = '" & Sql_Text(Note.Text) & _
                        "', [UserName] = '" & Change_To_Char(UserName.Checked) & _
                        "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                        " Where [Number] = " & NumRec)
            ' On error, the connection is closed before the message shows. Is_Save(22) is not set
            ' and the Save button is left as it is.
            If Err.Number <> 0 Then
                Close_Net()
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                FirstName.Focus()
                Ok = False
                Exit Sub
            End If
            Is_Save(22) = True
            Close_Net()

            FirstName.Focus()
            Majed()

        Else
            MsgBox("الإسم المدخل موجود مسبقاً", MsgBoxStyle.Exclamation, STitle)
            FirstName.Focus()
            Ok = False
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        ' The prompt appears only when Save is enabled and Users_Check(0) is True. Otherwise the
        ' card is cleared with no question.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' Cancel returns before the wait cursor is set, so there is no cursor to restore.
            If T_NumRec = vbCancel Then
                Exit Sub
            Else
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                If T_NumRec = vbYes Then Call S_Save()
            End If
        End If
        ' Ok is False only if the user chose Yes and the save failed. In that case the current
        ' card is kept so the entries are not lost.
        If Ok Then
            New_Edit(22) = True
            ' Setting NumRec to 0 makes Fill_Card show a blank card and makes the next save create
            ' a new row.
            NumRec = 0
            Fill_Card()
            FirstName.Focus()
        End If
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Call S_Save()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Same flow as CmdNew_Click, but gated by Users_Check(3). No closes the form without
        ' saving, and a failed save keeps it open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                If T_NumRec = vbYes Then S_Save()
                Cursor = System.Windows.Forms.Cursors.Default

                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each key clicks a button by focusing it and sending Enter. F9 and F10 act only while their
    ''' button is enabled, so a disabled Save cannot be run from the keyboard. The form receives
    ''' these keys before its controls only when KeyPreview is on.
    ''' </summary>
    Private Sub FrmZNA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            Me.CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            Me.CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmZNA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read_Text is run on several fields before the record is loaded, so that setup is done
        ' before Fill_Card fills in the values.
        Read_Text(Job, "Phones", "Job")
        Read_Text(Mark, "Phones", "Mark")
        Read_Text(Addr1, "Phones", "Addr1")
        Read_Text(Addr2, "Phones", "Addr2")
        Read_Text(Addr3, "Phones", "Addr3")
        Read_Text(Addr4, "Phones", "Addr4")
        Read_Text(Nationality, "Phones", "Nationality")
        ' T_NumRec holds the record to open, and 0 opens a blank new card. The New and Exit
        ' handlers later reuse the same variable for dialog results.
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    Private Sub FirstName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FirstName.KeyDown, LastName.KeyDown, Mother.KeyDown, Father.KeyDown, Palce.KeyDown, Birthday.KeyDown, SCode.KeyDown, DateEnd.KeyDown, DateBegin.KeyDown, Nationality.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Fax.KeyDown, EMail.KeyDown, Web.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, Mark.KeyDown, ByName.KeyDown, Job.KeyDown
        ' Enter acts like Tab to move through the fields. Note is not in this list, so Enter there
        ' is not turned into a Tab.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' Allows only Backspace (8), the hyphen (45) and the digits 0–9 (48–57). Every other typed
        ' character is discarded.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub FirstName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FirstName.KeyPress, LastName.KeyPress, Mother.KeyPress, Father.KeyPress, Palce.KeyPress, Birthday.KeyPress, DateEnd.KeyPress, DateBegin.KeyPress, Nationality.KeyPress, Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, Fax.KeyPress, EMail.KeyPress, Web.KeyPress, Addr1.KeyPress, Addr2.KeyPress, Addr3.KeyPress, Addr4.KeyPress, Addr5.KeyPress, Addr6.KeyPress, Mark.KeyPress, ByName.KeyPress, Job.KeyPress
        ' Typing an apostrophe is blocked in these fields. SCode needs no entry here because its
        ' own filter already rejects the apostrophe.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
