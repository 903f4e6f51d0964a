' Windows form for viewing, creating and editing one entry of the Phones table, which can be
' stored in SQL Server, Access or MySQL. Load sets NumRec from T_NumRec and calls Fill_Card, which
' clears every control and copies the matching row into them. S_Save first runs Is_Older to reject
' a second entry with the same first name, last name, father and code. It then creates an empty
' row if the card has no number yet and writes every field back with one update. The shared Ok
' flag carries the result of each step back to the New and Exit handlers, which decide whether to
' clear the card or close the form.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class FrmZNE4
    ''' <summary>
    ''' Shared across every Fill_Card call; it is emptied after each read so the next query starts
    ''' with no rows.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' NumRec is the Number of the entry on the card, and 0 means it is not yet stored. Ok is set
    ''' by Is_Older and S_Save and read by the button handlers.
    ''' </summary>
    Private NumRec As Long = 0, Ok As Boolean = False
    ''' <summary>
    ''' Prepares text for a quoted SQL literal by doubling apostrophes, so O'Neil becomes O''Neil.
    ''' On MySQL, backslashes are doubled first as well, so a\b becomes a\\b, because MySQL treats
    ''' the backslash as an escape character inside strings.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function
    Private Sub Fill_Card()

        ' With Resume Next, a failing statement is skipped. A missing column or an unreadable
        ' LastDate leaves that control, or the window title, as it was instead of stopping the
        ' load.
        On Error Resume Next

        ' Every control is blanked first, so the card stays empty when no row matches, for example
        ' after CmdNew sets NumRec to 0.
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

        ' Only the first returned row is used; Number is the key the rest of the form updates by.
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
            ' The box is ticked when the UserName column holds any non-empty text; Change_To_Char
            ' in S_Save produces the value written back.
            If DS.Tables("Phones").Rows(0).Item("UserName").ToString <> "" Then
                UserName.Checked = True
            Else
                UserName.Checked = False
            End If
            ' LastDate is written by S_Save using the S_Date format and shown here with R_Date.
            Me.Text = "Telephone Book / " & Format(CDate(DS.Tables("Phones").Rows(0).Item("LastDate").ToString), R_Date)
        End If

        ' Removing the rows keeps the next Fill_Card from seeing this record in Rows(0) if its own
        ' query returns nothing.
        DS.Clear()
        ' Called at the end of every load and after every successful save, so the Save button
        ' follows New_Edit(22).
        Majed()
    End Sub
    Private Sub Majed()

        CmdSave.Enabled = New_Edit(22)

    End Sub
    ''' <summary>
    ''' Sets Ok to True when no stored entry has the same first name, last name, father and code, or
    ''' when the match is this card's own Number. Editing record 15 and finding 15 gives True;
    ''' finding 7 gives False. A new card (NumRec 0) fails on any match. Only the first matching row
    ''' is read, so when several match, only that one is compared.
    ''' </summary>
    Private Sub Is_Older()

        ' If the query fails, Ok is False; if DatabaseType is not 0, 1 or 2, Ok keeps whatever
        ' value it had before the call.
        On Error Resume Next
        ' Clearing here means the closing Err check reacts only to errors raised inside this call.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd.CommandText = "Select [Number] From [Phones] Where [FirstName] = '" & Sql_Text(FirstName.Text) & "' " & _
                                  "And [LastName] = '" & Sql_Text(LastName.Text) & "' And [Father] = '" & Sql_Text(Father.Text) & "' And [Code] = '" & Sql_Text(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader

            GDR.Read()

            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If

            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "Select [Number] From [Phones] Where [FirstName] = '" & Sql_Text(FirstName.Text) & "' " & _
                                  "And [LastName] = '" & Sql_Text(LastName.Text) & "' And [Father] = '" & Sql_Text(Father.Text) & "' And [Code] = '" & Sql_Text(SCode.Text) & "'"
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
            End If

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' The same query as the other two branches, but without square brackets, because MySQL
            ' does not accept bracketed identifiers.
            MySQLCmd.CommandText = "Select Number From Phones Where FirstName = '" & Sql_Text(FirstName.Text) & "' " & _
                                  "And LastName = '" & Sql_Text(LastName.Text) & "' And Father = '" & Sql_Text(Father.Text) & "' And Code = '" & Sql_Text(SCode.Text) & "'"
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
            End If

            MyDR.Close()

        End If
        If Err.Number <> 0 Then Ok = False

    End Sub
    Private Sub S_Save()

        On Error Resume Next

        ' A blank or space-only first name stops the save before any database work. Ok is set
        ' False so callers do not go on to clear the card or close the form.
        If FirstName.Text.Trim = "" Then

            MsgBox("Type The First Name !", MsgBoxStyle.Exclamation, STitle)
            FirstName.Focus()
            Ok = False
            Exit Sub

        End If

        ' The duplicate check must run before a row is created, so a rejected name leaves no empty
        ' record behind.
        Is_Older()

        If Ok = True Then
            Open_Net()
            ' Resetting Err here means the two checks that follow only see errors from creating
            ' the row and from the update.
            Err.Clear()
            ' The new row's number is kept in NumRec, so later saves of the same card update that
            ' row instead of adding another.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(8, "Phones")
            ' One update rewrites every column from the controls and stamps LastDate with today's
            ' date, whether the row was just created or already existed.
            If Err.Number = 0 Then Data_UpDate("Phones", "[Code] = '" & Sql_Text(SCode.Text) & "', " & _
                                  "[FirstName] = '" & Sql_Text(FirstName.Text) & "', " & _
                                  "[LastName] = '" & Sql_Text(LastName.Text) & "', " & _
                                  "[Father] = '" & Sql_Text(Father.Text) & "', " & _
                                  "[Mother] = '" & Sql_Text(Mother.Text) & "', " & _
                                  "[Palce] = '" & Sql_Text(Palce.Text) & "', " & _
                                  "[Birthday] = '" & Sql_Text(Birthday.Text) & "', " & _
                                  "[DateBegin] = '" & Sql_Text(DateBegin.Text) & "', " & _
                                  "[DateEnd] = '" & Sql_Text(DateEnd.Text) & "', " & _
                                  "[Nationality] = '" & Sql_Text(Nationality.Text) & "', " & _
                                  "[Phone1] = '" & Sql_Text(Phone1.Text) & "', " & _
                                  "[Phone2] = '" & Sql_Text(Phone2.Text) & "', " & _
                                  "[Phone3] = '" & Sql_Text(Phone3.Text) & "', " & _
                                  "[Fax] = '" & Sql_Text(Fax.Text) & "', " & _
                                  "[EMail] = '" & Sql_Text(EMail.Text) & "', " & _
                                  "[Web] = '" & Sql_Text(Web.Text) & "', " & _
                                  "[Addr1] = '" & Sql_Text(Addr1.Text) & "', " & _
                                  "[Addr2] = '" & Sql_Text(Addr2.Text) & "', " & _
                                  "[Addr3] = '" & Sql_Text(Addr3.Text) & "', " & _
                                  "[Addr4] = '" & Sql_Text(Addr4.Text) & "', " & _
                                  "[Addr5] = '" & Sql_Text(Addr5.Text) & "', " & _
                                  "[Addr6] = '" & Sql_Text(Addr6.Text) & "', " & _
                                  "[Job] = '" & Sql_Text(Job.Text) & "', " & _
                                  "[Mark] = '" & Sql_Text(Mark.Text) & "', " & _
                                  "[ByName] = '" & Sql_Text(ByName.Text) & "', " & _
                                  "[Note] = '" & Sql_Text(Note.Text) & "', " & _
                                  "[UserName] = '" & Change_To_Char(UserName.Checked) & "', " & _
                                  "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                  " Where [Number] = " & NumRec)
            ' On failure, the connection is closed and Ok is cleared before the message is shown,
            ' so neither CmdNew nor CmdExit goes on as if the entry were saved.
            If Err.Number <> 0 Then
                Close_Net()
                MsgBox("The entry could not be saved: " & Err.Description, MsgBoxStyle.Exclamation, STitle)
                FirstName.Focus()
                Ok = False
                Exit Sub
            End If
            ' Is_Save(22) is set only after a successful update; Majed then refreshes the Save
            ' button from New_Edit(22).
            Is_Save(22) = True
            Close_Net()
            FirstName.Focus()
            Majed()
        Else
            MsgBox("Name entry already exists", MsgBoxStyle.Exclamation, STitle)
            FirstName.Focus()
            Ok = False
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Starts a blank card. When there may be unsaved changes and Users_Check(0) passes, the user
    ''' chooses Yes to save first, No to discard, or Cancel to stay.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click

        ' Ok starts True so that answering No, or skipping the prompt, still clears the card; only
        ' a failed save on Yes leaves the current entry in place.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused to hold the message box answer here, while Load reads the same
            ' variable as a record number.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            ' Cancel returns before the wait cursor is set, so the cursor needs no reset on this
            ' path.
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
        End If

        If Ok Then
            New_Edit(22) = True
            ' Setting NumRec to 0 makes Fill_Card show empty fields and makes the next S_Save
            ' create a new row.
            NumRec = 0
            Fill_Card()
            FirstName.Focus()
        End If

        Cursor = Cursors.Default

    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Closes the form. When the Save button is enabled and Users_Check(3) passes, the user is
    ''' offered a save first; the form stays open on Cancel or when a chosen save fails.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
            Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Escape, F9 and F10 act as the Exit, New and Save buttons by focusing the button and sending
    ''' Enter to it. New and Save respond only while they are enabled.
    ''' </summary>
    Private Sub FrmZNE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            CmdExit.Focus()
            SendKeys.Send("{Enter}")

        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled() Then

            CmdNew.Focus()
            SendKeys.Send("{Enter}")

        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled() Then

            CmdSave.Focus()
            SendKeys.Send("{Enter}")

        End If

    End Sub
    ''' <summary>
    ''' Read_Text is called for the job, mark, first four address and nationality controls before
    ''' the record is loaded; the record number comes from T_NumRec, set outside this form.
    ''' </summary>
    Private Sub FrmZNE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Read_Text(Job, "Phones", "Job")
        Read_Text(Mark, "Phones", "Mark")

        Read_Text(Addr1, "Phones", "Addr1")
        Read_Text(Addr2, "Phones", "Addr2")
        Read_Text(Addr3, "Phones", "Addr3")
        Read_Text(Addr4, "Phones", "Addr4")

        Read_Text(Nationality, "Phones", "Nationality")

        NumRec = T_NumRec
        Fill_Card()

    End Sub
    ''' <summary>
    ''' Enter moves to the next control as Tab would. Note is not in this list, so Enter keeps its
    ''' normal behaviour there.
    ''' </summary>
    Private Sub FirstName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, LastName.KeyDown, _
                                                                                                                       FirstName.KeyDown, Father.KeyDown, _
                                                                                                                       Mother.KeyDown, Web.KeyDown, _
                                                                                                                       Birthday.KeyDown, Palce.KeyDown, _
                                                                                                                       DateBegin.KeyDown, DateEnd.KeyDown, _
                                                                                                                       Job.KeyDown, Mark.KeyDown, _
                                                                                                                       Nationality.KeyDown, ByName.KeyDown, _
                                                                                                                       Phone1.KeyDown, Phone2.KeyDown, _
                                                                                                                       Phone3.KeyDown, Fax.KeyDown, _
                                                                                                                       EMail.KeyDown, Addr1.KeyDown, _
                                                                                                                       Addr2.KeyDown, Addr3.KeyDown, _
                                                                                                                       Addr4.KeyDown, Addr5.KeyDown, _
                                                                                                                       Addr6.KeyDown

        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")

    End Sub
    ''' <summary>
    ''' Code accepts only backspace (8), the hyphen-minus (45) and the digits 0 to 9 (48 to 57);
    ''' every other key is swallowed by setting Handled.
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress

        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Apostrophes typed into these fields are discarded. Sql_Text still doubles any apostrophe
    ''' that arrives another way, such as a paste, or in Note and Code, which are not listed here.
    ''' </summary>
    Private Sub FirstName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LastName.KeyPress, _
                                                                                                                      FirstName.KeyPress, Father.KeyPress, _
                                                                                                                      Mother.KeyPress, Web.KeyPress, _
                                                                                                                      Birthday.KeyPress, Palce.KeyPress, _
                                                                                                                      DateBegin.KeyPress, DateEnd.KeyPress, _
                                                                                                                      Job.KeyPress, Mark.KeyPress, _
                                                                                                                      Nationality.KeyPress, ByName.KeyPress, _
                                                                                                                      Phone1.KeyPress, Phone2.KeyPress, _
                                                                                                                      Phone3.KeyPress, Fax.KeyPress, _
                                                                                                                      EMail.KeyPress, Addr1.KeyPress, _
                                                                                                                      Addr2.KeyPress, Addr3.KeyPress, _
                                                                                                                      Addr4.KeyPress, Addr5.KeyPress, _
                                                                                                                      Addr6.KeyPress

        If e.KeyChar = "'" Then e.Handled = True

    End Sub
End Class
