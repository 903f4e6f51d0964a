' Edits one row of the ACC_X table, picked by its Number, in a small card form that works over SQL
' Server, Access or MySQL. Loading copies the row's Note and UserName into the text boxes. Saving
' first creates an empty row when no number is held, then writes both fields with today's date.
' The NumRec field links loading and saving. The Ok flag tells the New and Exit handlers whether a
' save they triggered succeeded before they reset or close the form.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports ADODB
Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.Compatibility
Public Class FrmCNE5
    ''' <summary>
    ''' NumRec holds the Number of the row being edited, with 0 meaning no row yet; callers set Ok
    ''' to True and S_Save drops it to False on failure.
    ''' </summary>
    Dim NumRec As Long = 0, Ok As Boolean = False

    ''' <summary>
    ''' Every statement runs even after an error, and Err is checked only once at the end, so any
    ''' failed query step disables saving.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        UserName.Text = ""
        Note.Text = ""

        ' When no row matches, such as for NumRec 0, the boxes stay blank and the caption keeps
        ' "New".
        Me.Text = "Table Card / New"

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_X Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                Note.Text = GDR("Note") & ""
                UserName.Text = GDR("UserName") & ""


                Me.Text = "Table Card / " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_X Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                Note.Text = AccessDR("Note") & ""
                UserName.Text = AccessDR("UserName") & ""


                Me.Text = "Table Card / " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same query as the other branches, but without brackets around Number for MySQL.
            MySQLCmd.CommandText = "SELECT * FROM ACC_X Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                Note.Text = MyDR("Note") & ""
                UserName.Text = MyDR("UserName") & ""
                Me.Text = "Table Card / " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If
        If Err.Number <> 0 Then
            Call MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Majed()
            CmdSave.Enabled = False
            Exit Sub
        End If
        Majed()
    End Sub

    ''' <summary>
    ''' Sets both button states from the shared New_Edit(6) and Users_CheckL(149) values.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(6)
        CmdNew.Enabled = Users_CheckL(149)
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()

        If UserName.Text.Trim = "" Then
            Call MsgBox("Type the table !", MsgBoxStyle.Exclamation, STitle)
            UserName.Focus()
            UserName.SelectAll()
            Ok = False
            Call Close_Net()
            Exit Sub
        End If

        ' Clears errors left by Open_Net or earlier steps, so the check below reflects only the
        ' insert and update.
        Err.Clear()
        ' A new card first gets an empty row, and its number is kept so later saves update that
        ' same row.
        If NumRec = 0 Then NumRec = Module1.Add_Rec_Empty(18, "ACC_X")
        ' Single quotes are doubled so text containing apostrophes, such as pasted text, stays
        ' inside the SQL literals.
        Call Module1.Data_UpDate("ACC_X", "[Note] = '" & Replace(Note.Text, "'", "''") & "', [UserName] = '" & Replace(UserName.Text, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        If Err.Number <> 0 Then
            Call MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Ok = False
            Call Close_Net()
            Exit Sub
        End If
        Is_Save(6) = True
        UserName.Focus()

        Call Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim MyResponse As Integer

        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives style 3, the Yes/No/Cancel buttons; No
            ' skips saving but still resets the card.
            MyResponse = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If MyResponse = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If MyResponse = MsgBoxResult.Yes Then Call S_Save()
        End If

        ' Ok stays True unless S_Save failed or rejected an empty name, so a failed save keeps the
        ' current card on screen.
        If Ok = True Then
            New_Edit(6) = True
            NumRec = 0
            Fill_Card()
            UserName.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim MyResponse As Integer

        ' Closes without asking when saving is disabled or Users_Check(3) is false.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            MyResponse = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If MyResponse = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If MyResponse = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmCNE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts focus the button and send Enter, so F9 and F10 work only while their buttons
        ' are enabled.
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

    Private Sub FrmCNE5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A T_NumRec of 0 opens an empty new card.
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    Private Sub UserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UserName.KeyDown
        ' Enter moves focus to the next control.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Note_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, UserName.KeyPress
        ' Typed apostrophes are dropped in both boxes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
