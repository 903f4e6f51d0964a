' Imports attendance punches from a fixed-column text file into the Emp_A table for a chosen date
' range. CmdEdit picks the file and enables OK. CmdOk reads the file line by line and matches each
' card code to an allowed ACC_B account. It looks up that weekday's shift through Read_Shift, then
' either completes an open Emp_A entry for that code and date with worked, extra and short
' minutes, or opens a new entry. Lookups share the form's DataSet and module-level CardG_
' variables.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.IO
Public Class FrmEIE3
    ''' <summary>
    ''' One DataSet serves every lookup on this form; Read_Shift and the per-line DS.Clear empty it
    ''' after use, so later reads don't see earlier rows.
    ''' </summary>
    Dim DS As New DataSet
    Dim TDataRc As New ADODB.Recordset
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "Text Documents (*.TXT) | *.txt|Text Documents (*.CSV) | *.csv|Text Documents (*.DAT) | *.dat"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' SafeFileName stays empty when the dialog is cancelled, so OK stays disabled until a file
        ' is picked.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            CmdOk.Enabled = True
            FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper
            ' The fix-up only changes the text shown; CmdOk opens the dialog's own FileName, not
            ' this text. When the third character isn't a backslash, the display becomes the first
            ' character, ":\" and the bare file name.
            If Mid(FileName.Text, 3, 1) <> "\" Then
                FileName.Text = Mid(FileName.Text, 1, 1) & ":\" & FrmMain.OpenFileDialog1.SafeFileName.ToUpper
            End If
        End If
    End Sub
    Private Sub FrmEIE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        FileName.Text = "File Name"
        ' OK stays off until CmdEdit has set a file, because CmdOk reads the dialog's FileName.
        CmdOk.Enabled = False
    End Sub
    ''' <summary>
    ''' Fills the ByRef values from the Emp_S row for the shift: Times is the expected minutes,
    ''' Rate1 the extra-time factor and Rate2 the short-time factor. If no row matches, the values
    ''' keep whatever the caller passed in. An empty shift gives 0, 1 and 1.
    ''' </summary>
    Private Sub Read_Shift(ByVal tShift As String, ByRef tTimes As Integer, ByRef tRate1 As Double, ByRef tRate2 As Double)
        If tShift <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Replace(tShift, "'", "''") & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                ' Option Strict Off lets these strings convert implicitly to Integer and Double.
                tTimes = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
            End If
            DS.Tables("Emp_S").Clear()
        Else
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
        End If
    End Sub
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        On Error Resume Next
        If MsgBox(LMessage(33), vbYesNo + vbQuestion, STitle) = vbYes Then
            Dim tSday As String = "", tHour1 As String
            Dim tHour As DateTime, t1Hour As DateTime
            Dim tState As StreamReader
            Dim tRateHour As Integer
            Dim tRate1 As Double, tRate2 As Double, RateH As Double
            tHour1 = ""
            tRate1 = 1
            tRate2 = 1
            RateH = 1
            tRateHour = 0
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'Open file text
            tState = File.OpenText(FrmMain.OpenFileDialog1.FileName)
            If tState Is Nothing Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' The first line is read and thrown away, so it is never imported.
            gStr = tState.ReadLine()
            CardG_Code = ""
            Do While Not tState.EndOfStream
                gStr = tState.ReadLine()
                ' Each field is cut with Mid using a start and length taken from the Users_Text
                ' settings: 12/13 give the time, 08/09 the card code and 10/11 the date.
                tHour1 = Mid(gStr, Val(Users_Text12), Val(Users_Text13))
                CardG_Code = Val(Mid(gStr, Val(Users_Text08), Val(Users_Text09)))
                ' The reset keeps a date that fails to convert from carrying the previous line's
                ' date into the range check.
                CardG_Date1 = Nothing
                CardG_Date1 = Mid(gStr, Val(Users_Text10), Val(Users_Text11))
                If CardG_Date1 >= FDate.Value And CardG_Date1 <= TDate.Value Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CardG_Code & "' And [Allow] = 1", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & CardG_Code & "'", "Employee", DS)
                        RateH = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)
                        tSday = ""
                        ' Saturday maps to Text01 and the week runs in order through Friday, which
                        ' maps to Text07. If the Employee lookup returns no row, On Error Resume
                        ' Next leaves tSday empty.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            tSday = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                        End If
                        tRateHour = 0 : tRate1 = 1 : tRate2 = 1
                        Read_Shift(tSday, tRateHour, tRate1, tRate2)
                        ' An open entry is a row for this code and date whose Hour2 is empty and
                        ' whose Hour1 is a different time, so this punch becomes its out time.
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & Replace(tHour1, "'", "''") & "'", "Emp_A", DS)
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format$(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & Replace(tHour1, "'", "''") & "'", "Emp_A", DS)
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & Replace(tHour1, "'", "''") & "'", "Emp_A", DS)
                        End If
                        If DS.Tables("Emp_A").Rows.Count > 0 Then
                            tHour = CardG_Date1 & " " & tHour1
                            T_NumRec = DS.Tables("Emp_A").Rows(0).Item("Number").ToString
                            t1Hour = CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
                            ' A punch earlier than Hour1 is taken as crossing midnight. For
                            ' example, in at 22:30 (1350) and out at 06:15 (375) gives 1440 - 1350
                            ' + 375 = 465 minutes.
                            If tHour.Hour * 60 + tHour.Minute >= t1Hour.Hour * 60 + t1Hour.Minute Then
                                CardG_SolM = tHour.Hour * 60 + tHour.Minute - (t1Hour.Hour * 60 + t1Hour.Minute)
                            Else
                                CardG_SolM = 1440 - (t1Hour.Hour * 60 + t1Hour.Minute) + (tHour.Hour * 60 + tHour.Minute)
                            End If
                            ' Only the premium part is stored. With no shift, 480 minutes at RateH
                            ' 1.5 gives 480*1.5 - 480 = 240. With a shift of 480 minutes, 540
                            ' worked at Rate1 1.5 gives 60*1.5 - 60 = 30. A rate of 1 gives 0, and
                            ' working exactly Times goes to the Daen branch with 0.
                            If tSday = "" Then
                                CardG_Maden = Math.Round(CardG_SolM * RateH - CardG_SolM)
                                CardG_Daen = 0
                            Else
                                If CardG_SolM > tRateHour Then
                                    CardG_Maden = Math.Round((CardG_SolM - tRateHour) * tRate1 - (CardG_SolM - tRateHour))
                                    CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round((tRateHour - CardG_SolM) * tRate2 - (tRateHour - CardG_SolM))
                                    CardG_Maden = 0
                                End If
                            End If
                            ' Minutes are shown as hours.minutes. For 465: 465 \ 60 = 7, and (7.75
                            ' - 7) * 0.6 = 0.45, so the text is "7.45". The rounding to 2 places
                            ' removes floating-point noise.
                            CardG_Money = Format$(Math.Round(CLng(Math.Round(CardG_SolM)) \ 60 + (CardG_SolM / 60 - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                            CardG_Note = Format$(Math.Round(CLng(Math.Round(CardG_Maden)) \ 60 + (CardG_Maden / 60 - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                            CardG_RMoney = Format$(Math.Round(CLng(Math.Round(CardG_Daen)) \ 60 + (CardG_Daen / 60 - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")
                            Data_UpDate("Emp_A", "[Hour2] = '" & Replace(tHour1, "'", "''") & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", " Where [Number] = " & T_NumRec)
                        Else
                            ' When no open entry exists, this checks whether the same time is
                            ' already stored as an in or out time for this code and date. A
                            ' re-imported punch finds a row and adds nothing.
                            If DatabaseType = DatabaseTypes.SQLServer Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And ([Hour1] = '" & Replace(tHour1, "'", "''") & "' Or [Hour2] = '" & Replace(tHour1, "'", "''") & "')", "Emp_A", DS)
                            ElseIf DatabaseType = DatabaseTypes.Access Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format$(CardG_Date1, R_Date) & "# And ([Hour1] = '" & Replace(tHour1, "'", "''") & "' Or [Hour2] = '" & Replace(tHour1, "'", "''") & "')", "Emp_A", DS)
                            ElseIf DatabaseType = DatabaseTypes.MySql Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And ([Hour1] = '" & Replace(tHour1, "'", "''") & "' Or [Hour2] = '" & Replace(tHour1, "'", "''") & "')", "Emp_A", DS)
                            End If
                            If DS.Tables("Emp_A").Rows.Count = 0 Then
                                T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                ' The new row stores the date with S_Date, while the lookups above
                                ' compare using R_Date.
                                Data_UpDate("Emp_A", "[Hour1] = '" & Replace(tHour1, "'", "''") & "', [Shift] = '" & Replace(tSday, "'", "''") & "', [NCustomer] = " & tNumInv & ", [CCode] = '" & CardG_Code & "', [Customer] = '" & Replace(CardG_Name, "'", "''") & "', [Date] = '" & Format$(CardG_Date1, S_Date) & "'", " Where [Number] = " & T_NumRec)
                            End If
                        End If
                    End If
                    ' This clears every table in DS, so the next line's lookups start empty.
                    DS.Clear()
                End If
                ' DoEvents keeps the form repainting during long files.
                System.Windows.Forms.Application.DoEvents()
            Loop
            tState.Close()
            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ' Returning OK tells the calling form the import ran. Cancel below returns Cancel
            ' without touching any data.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
