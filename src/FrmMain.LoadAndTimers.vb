' Runs the main form's startup, its daily reminder banner and its file menu commands. The form
' load prepares settings and then enables Timer1. While Def_Open is set, Timer1's first tick picks
' the default data file from the local DataBase.Mdb list, checks it by a row count or a stored
' registry value, shows the FrmPassA or FrmPassE dialog and then calls Open_AC. Later ticks
' refresh the status-bar clock and lock-key indicators. After each day change they rebuild the
' Panel reminders into Label1, which Timer2 scrolls across Panel1. Shared fields such as DataName,
' PassGo, DatabaseType and the three connections carry state between these handlers, and an empty
' DataName means no data file is open.
Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlErrorCollection
Imports System.Math
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Tools Varibels

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each lock-key indicator is drawn black when the key is on and light slate gray when it
        ' is off, so the status bar follows the keyboard on every tick.
        If My.Computer.Keyboard.CapsLock = True Then SP2.ForeColor = Color.Black Else SP2.ForeColor = Color.LightSlateGray
        If My.Computer.Keyboard.NumLock = True Then SP3.ForeColor = Color.Black Else SP3.ForeColor = Color.LightSlateGray
        If My.Computer.Keyboard.ScrollLock = True Then SP4.ForeColor = Color.Black Else SP4.ForeColor = Color.LightSlateGray
        ' Format "T" gives the current culture's long time pattern, while the date uses a fixed
        ' day/month/year layout.
        SP5.Text = Format(Now, "T")
        SP6.Text = Format(Now, "dd/MM/yyyy")
        If Def_Open = True Then
            Dim TDs As DataTable
            ' Timer1 is paused while the modal dialogs below run, because ShowDialog keeps pumping
            ' messages and further ticks would re-enter this handler. Together with clearing
            ' Def_Open, this makes the block run once.
            Timer1.Enabled = False
            Def_Open = False
            ' Only the first row flagged Type = True for the current DatabaseType is taken as the
            ' default data file.
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.CommandText = "Select * From [Files] Where [Type] = True And [SType] = " & DatabaseType
            Cmd.Connection = Cn
            DR = Cmd.ExecuteReader
            If DR.HasRows = True Then
                DR.Read()
                DataName = DR("FileName")
                NameData = DR("DataName")
            End If
            DR.Close()
            Cn.Close()
            ' PassGo is reset here so that a True left by Open_DatabaseAccess is not taken as
            ' success of GeneralConnection, which is checked next.
            PassGo = False
            ' With no default row, DataName stays empty (FrmMain_Load cleared it) and nothing is
            ' opened.
            If DataName <> "" Then
                GeneralConnection(DataName, True)
                If PassGo = True Then
                    ' When Get_Flash_Serial returns an empty string, ACC_D is loaded in full
                    ' through the provider that DatabaseType selects, and its row count decides
                    ' whether to go on.
                    If Get_Flash_Serial() = "" Then
                        TDs = New DataTable
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            GDR = Nothing
                            GSQLCmd.CommandType = CommandType.Text
                            GSQLCmd.CommandText = "SELECT * FROM ACC_D"
                            GDR = GSQLCmd.ExecuteReader
                            TDs.Load(GDR)
                            GDR.Close()
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            AccessDR = Nothing
                            AccessCmd.CommandType = CommandType.Text
                            AccessCmd.CommandText = "SELECT * FROM ACC_D"
                            AccessDR = AccessCmd.ExecuteReader
                            TDs.Load(AccessDR)
                            AccessDR.Close()
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            MyDR = Nothing
                            MySQLCmd.CommandType = CommandType.Text
                            MySQLCmd.CommandText = "SELECT * FROM ACC_D"
                            MyDR = MySQLCmd.ExecuteReader
                            TDs.Load(MyDR)
                            MyDR.Close()
                        End If
                        ' For example, 100 rows gives PassGo = True and 101 rows gives False,
                        ' which only the registry match below can turn back to True.
                        If TDs.Rows.Count > 100 Then
                            PassGo = False
                        Else
                            PassGo = True
                        End If
                        TDs.Clear()
                        If Not PassGo Then
                            ' The Num value under the STitle key must equal Get_Serial of
                            ' MacAddress(). GetValue returns the "0" default when that value name
                            ' is absent.
                            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", "0") = Get_Serial(MacAddress()) Then PassGo = True
                        End If
                    End If
                    If PassGo = True Then
                        ' xLang 0 selects the A forms and any other value selects the E forms.
                        ' LPass is reset before either dialog is shown.
                        If xLang = 0 Then
                            LPass = False
                            FrmPassA.ShowDialog(Me)
                        Else
                            LPass = False
                            FrmPassE.ShowDialog(Me)
                        End If
                        ' If PassGo is False after the dialog, all three connections are closed
                        ' and DataName is cleared, so Open_AC below is skipped.
                        If PassGo = False Then
                            DataName = ""
                            GSQLConnection.Close()
                            AccessConnection.Close()
                            MySQLConnection.Close()
                        Else
                            Backup_Dealy()
                        End If
                    Else
                        DataName = ""
                        GSQLConnection.Close()
                        AccessConnection.Close()
                        MySQLConnection.Close()
                        ' When the row-count and registry checks fail, the connections are closed
                        ' and message 1 from LMessage is shown.
                        MsgBox(LMessage(1), MsgBoxStyle.Exclamation, STitle)
                    End If
                Else
                    DataName = ""
                End If
            End If
            If DataName <> "" Then Open_AC()
        End If

        ' Panel_Open is raised by the day-change check at the end of this handler, so the banner
        ' is rebuilt only after a date change and only while a data file is open.
        If Panel_Open = True And DataName <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Adapt = New SqlDataAdapter("SELECT * FROM Panel", GSQLConnection)
                Adapt.Fill(DS, "Panel")
                Label1.Text = ""
                Panel_Open = False
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM Panel", AccessConnection)
                AAdapt.Fill(DS, "Panel")
                Label1.Text = ""
                Panel_Open = False
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM Panel", MySQLConnection)
                MAdapt.Fill(DS, "Panel")
                Label1.Text = ""
                Panel_Open = False
            End If
            Dim Num As Integer
            Dim DDay As Integer
            Dim TAlert As Integer
            Dim TSAlert As String
            For Num = 0 To DS.Tables("Panel").Rows.Count - 1
                ' DDay counts the days from today to the reminder date, across years too. Example:
                ' date 10 days ahead, DDay = 10; date 10 days past, DDay = -10.
                DDay = CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString).Date.Subtract(Now.Date).Days
                ' Val turns a blank or non-numeric Alert into 0.
                TAlert = CInt(Val(DS.Tables("Panel").Rows(Num).Item("Alert").ToString))
                TSAlert = DS.Tables("Panel").Rows(Num).Item("SAlert").ToString
                ' SAlert may hold either the Arabic or the English label, and each branch accepts
                ' both.
                If TSAlert = "قبل" Or TSAlert = "Before" Then
                    ' A Before row keeps showing once its date has passed, because a negative DDay
                    ' is below any Alert of 0 or more. For example, with Alert 7, a date 5 days
                    ' ahead shows "Remaining 5 Days" and a date 3 days past shows "Remaining -3
                    ' Days".
                    If TAlert >= DDay Then
                        ' The first matching row starts the text, and later rows are appended
                        ' after a " ^_^ " separator padded with ten spaces on each side.
                        If Label1.Text = "" Then
                            ' xLang 0 gives the Arabic wording and any other value the English;
                            ' both print the signed DDay.
                            If xLang = 0 Then
                                Label1.Text = "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " متبقي " & CStr(DDay) & " يوم"
                            Else
                                Label1.Text = "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " Remaining " & CStr(DDay) & " Days"
                            End If
                        Else
                            If xLang = 0 Then
                                Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " متبقي " & CStr(DDay) & " يوم"
                            Else
                                Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " Remaining " & CStr(DDay) & " Days"
                            End If
                        End If
                    End If
                ElseIf TSAlert = "بعد" Or TSAlert = "After" Then
                    ' An "After" reminder shows once Alert days or more have passed since the date.
                    ' With DDay = -10, Alert = 10 shows and Alert = 15 does not; DDay = 10 never shows.
                    If TAlert <= -DDay Then
                        If Label1.Text = "" Then
                            If xLang = 0 Then
                                Label1.Text = "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " متبقي " & CStr(DDay) & " يوم"
                            Else
                                Label1.Text = "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " Remaining " & CStr(DDay) & " Days"
                            End If
                        Else
                            If xLang = 0 Then
                                Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " متبقي " & CStr(DDay) & " يوم"
                            Else
                                Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString) & " Remaining " & CStr(DDay) & " Days"
                            End If
                        End If
                    End If
                ElseIf TSAlert = "" Then
                    ' A row with no SAlert shows only on the one day where DDay equals Alert, and
                    ' without a day count. For example, Alert 0 shows on the date itself.
                    If TAlert = DDay Then
                        If Label1.Text = "" Then
                            Label1.Text = "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString)
                        Else
                            Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(Num).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(Num).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(Num).Item("Date").ToString)
                        End If
                    End If
                End If
            Next
            ' DS is emptied so that the next day's Fill does not append the Panel rows a second
            ' time.
            DS.Clear()
            ' Label1 starts just off the left edge, and Timer2 is started only if some row
            ' matched.
            Label1.Left = -Label1.Width
            If Label1.Text <> "" Then Timer2.Enabled = True
        End If
        ' On a date change the reload is requested for the next tick, and scrolling stops until
        ' the banner is rebuilt.
        If SDate <> Now.Date Then
            SDate = Now.Date
            Panel_Open = True
            Timer2.Enabled = False
        End If
        ' Timer1 is re-enabled on every pass, which undoes the pause set in the Def_Open block.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Moves the banner one pixel right per tick. Once its left edge reaches Panel1's width, it
    ''' wraps back to start just off the left edge.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If Label1.Text <> "" Then
            If Label1.Left >= Panel1.Width Then Label1.Left = -Label1.Width
            Label1.Left = Label1.Left + 1
        End If
    End Sub
    ''' <summary>
    ''' Timer1 is enabled last, after DataName is cleared and the connection setup calls, so its
    ''' first tick performs the default-file opening.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        View_By_Lang()
        Read_Tools()
        DataName = ""
        GetConnection()
        Majeda()
        Timer1.Enabled = True
    End Sub
    Private Sub FrmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The clock is kept 30 px from the right and 120 px from the bottom of the form's outer
        ' size, and back.jpg is reloaded from the startup folder on every resize.
        AnalogClock1.Left = Me.Width - AnalogClock1.Width - 30
        AnalogClock1.Top = Me.Height - AnalogClock1.Height - 120
        Me.BackgroundImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "back.jpg"))
    End Sub
    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' All three connections are closed whichever provider was in use, and then End stops the
        ' whole application.
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        End
    End Sub
    ''' <summary>
    ''' Each file menu command first closes every connection, calls Majeda and clears DataName, so
    ''' no data is open while its dialog runs.
    ''' </summary>
    Private Sub MenuF1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuF1.Click
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        Majeda()
        DataName = ""
        If xLang = 0 Then
            FrmNewA.ShowDialog(Me)
        Else
            FrmNewE.ShowDialog(Me)
        End If
    End Sub
    Private Sub MenuF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF2.Click, ToolF2.Click
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        Majeda()
        DataName = ""
        If xLang = 0 Then
            FrmOpenA.ShowDialog(Me)
        Else
            FrmOpenE.ShowDialog(Me)
        End If
        ' Open_AC runs only if the open dialog set DataName.
        If DataName <> "" Then
            Open_AC()
        End If
    End Sub
    ''' <summary>
    ''' Closes the current data file without opening another one.
    ''' </summary>
    Private Sub MenuF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuF3.Click
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        Majeda()
        DataName = ""
    End Sub
    ''' <summary>
    ''' Drops each table named in the Number column of [Temp] in dbTemp, then deletes every file in
    ''' the Temp folder except Temp.mdb and Temp.ldb.
    ''' </summary>
    Private Sub Delete_Temp_Tables()
        ' Under Resume Next, a failed drop or an undeletable file moves on to the next statement
        ' instead of ending the cleanup.
        On Error Resume Next
        Dim FF As ADODB.Recordset
        FF = New ADODB.Recordset
        Open_Rec(dbTemp, FF, "Select * From [Temp]")
        ' The state is checked first: under Resume Next, an EOF that fails on an unopened recordset
        ' would resume into the body, and the loop would never end.
        Do While FF.State = ADODB.ObjectStateEnum.adStateOpen AndAlso FF.EOF = False
            dbTemp.Execute("Drop table [" & FF.Fields("Number").Value & "]")
            FF.MoveNext()
        Loop
        FF.Close()
        Dim Dik As New DirectoryInfo(Application.StartupPath & "\Temp\")
        Dim DIFs = Dik.GetFiles
        Dim DIt As FileInfo
        For Each DIt In DIFs
            ' The name test is case-sensitive, so only files named exactly Temp.mdb or Temp.ldb
            ' are kept.
            If DIt.Name <> "Temp.mdb" And DIt.Name <> "Temp.ldb" Then File.Delete(Application.StartupPath & "\Temp\" & DIt.Name)
        Next DIt
    End Sub
End Class
