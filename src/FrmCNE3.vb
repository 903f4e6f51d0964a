''' <summary>
''' Edits one category record of Stock_W, working against SQL Server, Access or MySql and picking
''' the matching shared command object by DatabaseType in each data method. NumRec holds the record
''' number: Fill_Card shows that row, or a blank card when no row matches. S_Save checks the inputs,
''' calls Is_Older to reject a code or name used by another row, inserts an empty row when NumRec is
''' 0 and then writes the fields through Update_Rows. LCode, LName and LUserName keep the last
''' loaded or saved values, and the Ok field carries the result of Is_Older and S_Save back to the
''' button handlers.
''' </summary>
Public Class FrmCNE3
    ''' <summary>
    ''' Zero means the card is new and S_Save must insert a row before updating it.
    ''' </summary>
    Dim NumRec As Int64 = 0
    Dim Ok As Boolean = False
    ''' <summary>
    ''' FileName mirrors the Note column, which holds either an image file name relative to
    ''' Users_Text04 or a colour written as "RRR; GGG; BBB".
    ''' </summary>
    Dim LCode, LName, LUserName, FileName As String
#Region "Save Record .."
    Private Sub Fill_Card()
        ' Resume Next lets a missing row, a failed column read or a failed image load pass,
        ' leaving whatever was already assigned on the card.
        On Error Resume Next
        Cmd_Del.Enabled = False
        ' Everything is cleared first, so a NumRec with no matching row leaves a blank card that
        ' has only the code from Read_SCode_Stock.
        SCode.Text = "" : SName.Text = "" : UserName.Text = "" : LUserName = "" : LCode = "" : LName = "" : FileName = ""

        '==== Read last Number ..
        SCode.Text = Read_SCode_Stock("Stock_W")

        Picx1.ImageLocation = "" : Picx1.Refresh()
        LColor.BackColor = System.Drawing.Color.White

        Me.Text = "Category Card / " & "New"

        If DatabaseType = DatabaseTypes.SQLServer Then ' sql
            ' >>>> SQL command 
            GSQLCmd.CommandText = "SELECT * FROM Stock_W Where [Number] = " & NumRec
            ' >>>> SQL execute to command >>> GDR = Data Reader Command
            GDR = GSQLCmd.ExecuteReader
            ' >>>> SQL Read data 
            GDR.Read()
            ' >>>>  check if any rows return
            If GDR.HasRows = True Then
                ' The loaded code, name and user are copied into the L fields so S_Save can tell
                ' later whether any of them changed.
                LCode = GDR("Code")
                LName = GDR("Name")
                SCode.Text = GDR("Code")
                SName.Text = GDR("Name")
                FileName = GDR("Note")
                LUserName = GDR("UserName")
                UserName.Text = GDR("UserName")
                Me.Text = "Category Card / " & GDR("LastDate")
                Picx1.Load(Users_Text04 & FileName)
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access 
            AccessCmd.CommandText = "SELECT * FROM Stock_W Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                LCode = AccessDR("Code")
                LName = AccessDR("Name")
                SCode.Text = AccessDR("Code")
                SName.Text = AccessDR("Name")
                FileName = AccessDR("Note")
                LUserName = AccessDR("UserName")
                UserName.Text = AccessDR("UserName")
                Me.Text = "Category Card / " & AccessDR("LastDate")
                Picx1.Load(Users_Text04 & FileName)
            End If

            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySql 
            MySQLCmd.CommandText = "SELECT * FROM Stock_W Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                LCode = MyDR("Code")
                LName = MyDR("Name")
                SCode.Text = MyDR("Code")
                SName.Text = MyDR("Name")
                FileName = MyDR("Note")
                LUserName = MyDR("UserName")
                UserName.Text = MyDR("UserName")
                Me.Text = "Category Card / " & MyDR("LastDate")
                Picx1.Load(Users_Text04 & FileName)
            End If
            MyDR.Close()
          
        End If
        ' A Note that names an existing image enables picture removal; otherwise a 13-character
        ' value is read as a colour. For example "012; 200; 005" has ";" at indexes 3 and 8, and
        ' the slices 0–2, 5–7 and 10–12 give RGB 12, 200, 5.
        If System.IO.File.Exists(Users_Text04 & FileName) And FileName <> "" Then
            Cmd_Del.Enabled = True
        ElseIf FileName.Length = 13 Then
            If FileName.Substring(3, 1) = ";" And FileName.Substring(8, 1) = ";" Then
                LColor.BackColor = Color.FromArgb(CInt(FileName.Substring(0, 3)), CInt(FileName.Substring(5, 3)), CInt(FileName.Substring(10, 3)))
            End If
        End If
        ' Button states are set last, so they reflect the permissions whether or not a row was
        ' found.
        Majed()
    End Sub

    ''' <summary>
    ''' Save depends on the New_Edit(7) flag and New on Users_CheckL(137); CmdNew_Click sets
    ''' New_Edit(7) to True before it clears the card.
    ''' </summary>
    Private Sub Majed()
        '==== Mangement Permission 
        CmdSave.Enabled = New_Edit(7)
        CmdNew.Enabled = Users_CheckL(137)
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no row other than the record being edited has this code or name;
    ''' otherwise sets it to False.
    ''' </summary>
    Private Sub Is_Older()
        ' >>>> Error
        On Error Resume Next
        ' Starting at False means an error raised before any branch assigns Ok still blocks the
        ' save.
        Ok = False
        '==== Sql Server 
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [Stock_W] Where ([Code] = @Code Or [Name] = @Name) And [Number] <> @Num"
            ' The command objects are shared with other code, so parameters are cleared both
            ' before the lookup and after it.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GSQLCmd.Parameters.AddWithValue("@Name", SName.Text)
            GSQLCmd.Parameters.AddWithValue("@Num", NumRec)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            ElseIf GDR("Number") = NumRec Then
                Ok = True
            ElseIf GDR("Number") <> NumRec Then
                Ok = False
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
            '==== Access 
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds "?" placeholders by position, so the three AddWithValue calls must stay
            ' in the order code, name, number.
            AccessCmd.CommandText = "Select [Number] From [Stock_W] Where ([Code] = ? Or [Name] = ?) And [Number] <> ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Code", SCode.Text)
            AccessCmd.Parameters.AddWithValue("@Name", SName.Text)
            AccessCmd.Parameters.AddWithValue("@Num", NumRec)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            ElseIf AccessDR("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
            '==== MySql 
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Stock_W Where (Code = @Code Or Name = @Name) And Number <> @Num"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            MySQLCmd.Parameters.AddWithValue("@Name", SName.Text)
            MySQLCmd.Parameters.AddWithValue("@Num", NumRec)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            ElseIf MyDR("Number") = NumRec Then
                Ok = True
            ElseIf MyDR("Number") <> NumRec Then
                Ok = False
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()

        End If
        ' A failed lookup can still pass through the If above under Resume Next, so it blocks here.
        If Err.Number <> 0 Then Ok = False
    End Sub

    Private Sub S_Save()
        ' >>>>> Error
        On Error Resume Next

        '==== Open connection .
        Open_Net()

        ' Blank input sets Ok to False and returns focus to the empty box, so the New and Exit
        ' handlers do not go on to clear or close the form.
        If SCode.Text.Trim = "" Then
            MsgBox("Type the category code !", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : SCode.SelectAll()
            Ok = False
        ElseIf SName.Text.Trim = "" Then
            MsgBox("Type the category name !", MsgBoxStyle.Exclamation, STitle)
            SName.Focus() : SName.SelectAll()
            Ok = False
        Else
            ' >>>> check if new rec 
            Is_Older()
            If Ok = True Then
                '==== Check if Add new or edit ********************************************
                ' >>>> New Save 
                Err.Clear()
                ' A new card first gets an empty row from Add_Rec_Empty; its number is kept in
                ' NumRec, so later saves update that row instead of inserting again.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(17, "Stock_W")
                Update_Rows("Stock_W", New String() {"Code", "Name", "Note", "UserName", "LastDate"}, New Object() {SCode.Text, SName.Text, FileName, UserName.Text, Format(Now.Date, S_Date)}, "Number", NumRec)
                ' Err was cleared just above, so only an error from the insert or the update
                ' reaches this message.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    Ok = False
                    Close_Net()
                    Exit Sub
                End If

                ' A non-empty LCode means the card was loaded or saved before. Its old name LName
                ' is the key used to push a new name, and for Stock_A also the user, into the rows
                ' that refer to it.
                If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text Or LUserName <> UserName.Text) Then
                    Update_Rows("Stock_A", New String() {"SGroup", "Place"}, New Object() {SName.Text, UserName.Text}, "SGroup", LName)
                    Update_Rows("Stock_G", New String() {"SGroup"}, New Object() {SName.Text}, "SGroup", LName)
                    Update_Rows("Constants", New String() {"SGroup"}, New Object() {SName.Text}, "SGroup", LName)
                End If

                If Users_Group = LName Then Users_Group = SName.Text

                ' Copying the saved values into the L fields keeps the next save from running the
                ' cascade again unless something changes.
                LCode = SCode.Text : LName = SName.Text : LUserName = UserName.Text : Is_Save(7) = True : SCode.Focus()
            Else
                MsgBox("Code or category name already exists", MsgBoxStyle.Exclamation, STitle)
                SCode.Focus()
                Ok = False
            End If

        End If
        ' >>>>> Close Connection .
        Close_Net()
    End Sub

    Private Sub Update_Rows(ByVal Table As String, ByVal Fields() As String, ByVal Values() As Object, ByVal KeyField As String, ByVal KeyValue As Object)
        Dim Cmd As System.Data.Common.DbCommand
        If DatabaseType = DatabaseTypes.SQLServer Then
            Cmd = GSQLCmd
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Cmd = AccessCmd
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Cmd = MySQLCmd
        Else
            ' Any other database type writes nothing.
            Exit Sub
        End If
        Dim Names As New List(Of String)(Fields)
        Dim Vals As New List(Of Object)(Values)
        ' The key goes last, so it takes the highest parameter index and, as OleDb requires, the
        ' last positional slot.
        Names.Add(KeyField) : Vals.Add(KeyValue)
        Dim Parts As New List(Of String)
        Cmd.Parameters.Clear()
        For i As Integer = 0 To Names.Count - 1
            Dim Col As String = If(DatabaseType = DatabaseTypes.MySql, Names(i), "[" & Names(i) & "]")
            Parts.Add(Col & " = " & If(DatabaseType = DatabaseTypes.Access, "?", "@P" & i))
            Dim P As System.Data.Common.DbParameter = Cmd.CreateParameter()
            P.ParameterName = "@P" & i
            P.Value = Vals(i)
            Cmd.Parameters.Add(P)
        Next
        ' The last part is the key comparison; it moves into the Where clause and the rest become
        ' the Set list.
        Dim KeyPart As String = Parts(Parts.Count - 1)
        Parts.RemoveAt(Parts.Count - 1)
        Cmd.CommandText = "Update " & If(DatabaseType = DatabaseTypes.MySql, Table, "[" & Table & "]") & " Set " & String.Join(", ", Parts.ToArray()) & " Where " & KeyPart
        Cmd.ExecuteNonQuery()
        Cmd.Parameters.Clear()
    End Sub
#End Region

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so the card is cleared when no prompt appears or the user answers No; a
        ' failed S_Save turns it False and keeps the unsaved input on screen.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim T As Integer = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            ' MsgBox returns 2 for Cancel and 6 for Yes.
            If T = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T = 6 Then S_Save()
        End If
        If Ok = True Then New_Edit(7) = True : NumRec = 0 : Fill_Card() : SCode.Focus()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save() '================== Save new record ..
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim T As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T = 2 Then Exit Sub
            ' Same flow as New: Cancel stays, Yes saves first, and the form closes only if the
            ' save did not set Ok to False.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub Cmd_Photo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Photo.Click
        ' >>>> Error
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Users_Text04

        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' SafeFileName has no folder, so the picture is always loaded and later reopened from
            ' Users_Text04.
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & FileName)
        End If
    End Sub
    Private Sub Cmd_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Del.Click
        ' Only the reference is cleared; the next save writes an empty Note.
        FileName = "" : Cmd_Del.Enabled = False : Picx1.ImageLocation = "" : Picx1.Refresh()
    End Sub
    Private Sub Picx1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        ' >>>> Error
        On Error Resume Next
        ' Opens the stored file with the program the shell associates with its type.
        If FileName <> "" Then System.Diagnostics.Process.Start(Users_Text04 & FileName)
    End Sub

    Private Sub FrmCNE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape, F9 and F10 act as the Exit, New and Save buttons by focusing the button and
        ' sending Enter to it.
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

    ''' <summary>
    ''' T_NumRec decides the first card shown; 0 opens an empty new one.
    ''' </summary>
    Private Sub FrmCNE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '==== Fir Users Name ..
        Call Read_Text(UserName, "Stock_W", "UserName")
        ' White is the default colour; Fill_Card also resets it before reading a stored one.
        LColor.BackColor = System.Drawing.Color.White
        '==== Start Shows Row .
        NumRec = T_NumRec : Fill_Card()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown
        ' Enter moves focus to the next control in tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, SCode.KeyPress
        ' An apostrophe typed into the code or name box is swallowed.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub LColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LColor.Click
        If (ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ' Each channel is padded to three digits with "; " between them. This gives the
            ' 13-character form Fill_Card checks, for example RGB 12, 200, 5 becomes "012; 200;
            ' 005".
            FileName = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            LColor.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub
End Class
