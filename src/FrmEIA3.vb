' Imports clocking lines from a text file into the Emp_A table for a chosen date range.
' CmdEdit_Click picks the file and enables CmdOk. CmdOk_Click reads the file line by line and cuts
' each line into code, date and time at the Users_Text08 to Users_Text13 positions. It checks the
' code against ACC_B, then either closes an open Emp_A row for that code and date, using shift
' rates from Read_Shift, or starts a new row. All lookups share the DS data set, which is cleared
' after each handled line.
Imports System.IO
Public Class FrmEIA3
    ''' <summary>
    ''' Holds the ACC_B, Employee, Emp_S and Emp_A lookup tables by name. Each query refills its own
    ''' named table.
    ''' </summary>
    Dim DS As New DataSet
    Dim TDataRc As New ADODB.Recordset
    Private Function SqlText(ByVal Value As String) As String
        ' Doubles each single quote so the value can sit inside a '...' SQL literal, for example
        ' O'Neil becomes O''Neil.
        Return Replace(Value, "'", "''")
    End Function
    Private Sub CmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        With FrmMain.OpenFileDialog1
            .Filter = "Text Documents (*.TXT) | *.txt|Text Documents (*.CSV) | *.csv|Text Documents (*.DAT) | *.dat"
            .FileName = ""
            .Title = LMessage(5)
            .InitialDirectory = ""
            .ValidateNames = False
            .ShowDialog()
            ' SafeFileName stays empty when the dialog is cancelled, so CmdOk is only enabled once
            ' a file has been chosen.
            If .SafeFileName <> "" Then
                CmdOk.Enabled = True
                FileName.Text = .FileName.ToUpper
                ' FileName only shows the path. CmdOk_Click opens the dialog's own FileName. When
                ' the third character is not a backslash, the display is rebuilt from the first
                ' character, ":\" and the bare file name.
                If Mid(FileName.Text, 3, 1) <> "\" Then FileName.Text = Mid(FileName.Text, 1, 1) & ":\" & .SafeFileName.ToUpper
            End If
        End With
    End Sub
    Private Sub FrmEIA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The range defaults to today only, and CmdOk stays disabled until CmdEdit picks a file.
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        FileName.Text = "File Name"
        CmdOk.Enabled = False
    End Sub
    ''' <summary>
    ''' If the shift name is given but no Emp_S row matches, the three ByRef values get the same
    ''' values as when no shift is given.
    ''' </summary>
    Private Sub Read_Shift(ByVal tShift As String, ByRef tTimes As Integer, ByRef tRate1 As Double, ByRef tRate2 As Double)
        If tShift <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & SqlText(tShift) & "'", "Emp_S", DS)
            ' The defaults mean no fixed shift minutes and a rate of 1, so any extra or missing
            ' minutes work out to 0 in CmdOk_Click.
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                tTimes = CInt(DS.Tables("Emp_S").Rows(0)("Times").ToString)
                tRate1 = CDbl(DS.Tables("Emp_S").Rows(0)("Rate1").ToString)
                tRate2 = CDbl(DS.Tables("Emp_S").Rows(0)("Rate2").ToString)
            End If
            ' Empties the Emp_S table after reading so no shift row stays behind in DS between
            ' calls.
            DS.Tables("Emp_S").Clear()
        Else
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
        End If
    End Sub
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A failing statement is skipped; a line whose date fails to convert falls outside the
        ' date range.
        On Error Resume Next
        If MsgBox(LMessage(33), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            Dim TShift As String = ""
            Dim tStr As String = ""
            Dim tRate1 As Double = 1 : Dim tRate2 As Double = 1 : Dim tRate3 As Double = 1
            Dim tTimes As Integer = 0
            Dim sFile As StreamReader
            Me.Cursor = Cursors.WaitCursor
            ' The path comes from the dialog, not from the FileName text box.
            sFile = File.OpenText(FrmMain.OpenFileDialog1.FileName)
            If sFile Is Nothing Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' The first line is read and dropped as a header. EndOfStream is tested before each
            ' read, so every later line is handled.
            gStr = sFile.ReadLine
            CardG_Code = ""
            While sFile.EndOfStream <> True
                gStr = sFile.ReadLine
                'Read Hour
                CardG_Date1 = Nothing
                ' Each field is cut with Mid using a start and a length from the Users_Text
                ' settings. tStr holds the punch time text.
                tStr = Mid(gStr, Val(Users_Text12), Val(Users_Text13))
                ' Val keeps only the leading number, so "00123" gives code 123. This is why the
                ' code is placed in the SQL without quote doubling.
                CardG_Code = Val(Mid(gStr, Val(Users_Text08), Val(Users_Text09)))
                CardG_Date1 = Mid(gStr, Val(Users_Text10), Val(Users_Text11))
                'Kiểm tra Ngày hợp lệ 
                If CardG_Date1 >= FDate.Value And CardG_Date1 <= TDate.Value Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CardG_Code & "' And [Allow] = 1", "ACC_B", DS)
                    'Kiem tra Ma Nhan vien
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = CInt(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                        CardG_Name = DS.Tables("ACC_B").Rows(0)("Name").ToString
                        Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & CardG_Code & "'", "Employee", DS)
                        TShift = ""
                        ' Phone3 is the overtime rate used when the employee has no shift for this
                        ' weekday.
                        tRate3 = Val(DS.Tables("ACC_B").Rows(0)("Phone3").ToString)
                        ' Text01 to Text07 hold the shift names for Saturday through Friday. If
                        ' the Employee row is missing, Rows(0) fails, the assignment is skipped
                        ' under Resume Next, and TShift stays empty.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            TShift = DS.Tables("Employee").Rows(0)("Text07").ToString
                        End If
                        'Kiem tra loai tang ca
                        Read_Shift(TShift, tTimes, tRate1, tRate2)
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            ' An open row is one for this code and date with Hour2 still empty and
                            ' a start time other than this punch. Access needs # date delimiters,
                            ' while SQL Server and MySQL take a quoted date.
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & SqlText(tStr) & "'", "Emp_A", DS)
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & SqlText(tStr) & "'", "Emp_A", DS)
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & SqlText(tStr) & "'", "Emp_A", DS)
                        End If
                        If DS.Tables("Emp_A").Rows.Count > 0 Then
                            Dim Date1 As Date
                            Dim Date2 As Date
                            Date2 = CardG_Date1 & " " & tStr
                            T_NumRec = CInt(DS.Tables("Emp_A").Rows(0)("Number").ToString)
                            Date1 = CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0)("Hour1").ToString
                            ' Times become minutes since midnight. If the punch is earlier than
                            ' Hour1, the span crosses midnight. For example, 22:30 (1350) to 06:15
                            ' (375) gives 1440 - 1350 + 375 = 465, and 08:00 to 17:30 gives 570.
                            If Date2.Hour * 60 + Date2.Minute >= Date1.Hour * 60 + Date1.Minute Then
                                CardG_SolM = Date2.Hour * 60 + Date2.Minute - (Date1.Hour * 60 + Date1.Minute)
                            Else
                                CardG_SolM = 1440 - (Date1.Hour * 60 + Date1.Minute) + (Date2.Hour * 60 + Date2.Minute)
                            End If
                            If TShift = "" Then
                                ' Without a shift, the extra minutes come from Phone3: 570 minutes
                                ' at a rate of 1.5 gives 855 - 570 = 285.
                                CardG_Maden = Math.Round(CardG_SolM * tRate3 - CardG_SolM, 0)
                                CardG_Daen = 0
                            Else
                                ' The shift's Times is the expected length. Minutes above it are
                                ' weighted by Rate1, and minutes short of it by Rate2. For
                                ' example, 570 worked against 480 at Rate1 1.5 gives 90 * 1.5 - 90
                                ' = 45. An equal length goes to the Else branch and gives 0.
                                If CardG_SolM > tTimes Then
                                    CardG_Maden = Math.Round((CardG_SolM - tTimes) * tRate1 - (CardG_SolM - tTimes), 0)
                                    CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round((tTimes - CardG_SolM) * tRate2 - (tTimes - CardG_SolM), 0)
                                    CardG_Maden = 0
                                End If
                            End If
                            ' Minutes are shown as hours.minutes: 570 gives 9 + 0.5 * 0.6 = 9.30,
                            ' and 285 gives 4 + 0.75 * 0.6 = 4.45.
                            CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Math.Truncate((CardG_SolM / 60))) * 0.6, 2), "0.00")
                            CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Math.Truncate((CardG_Maden / 60))) * 0.6, 2), "0.00")
                            CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Math.Truncate((CardG_Daen / 60))) * 0.6, 2), "0.00")
                            ' Closes the open row, identified by its Number, with the end time and
                            ' all three minute totals and their hour texts.
                            Data_UpDate("Emp_A", "[Hour2] = '" & SqlText(tStr) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", " Where [Number] = " & T_NumRec)
                        Else 'Nếu không có thì Add
                            If DatabaseType = DatabaseTypes.SQLServer Then
                                ' Looks for a row where this exact time is already stored as a
                                ' start or an end, so re-importing a line adds nothing.
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & SqlText(tStr) & "' Or [Hour2] = '" & SqlText(tStr) & "')", "Emp_A", DS)
                            ElseIf DatabaseType = DatabaseTypes.Access Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And ([Hour1] = '" & SqlText(tStr) & "' Or [Hour2] = '" & SqlText(tStr) & "')", "Emp_A", DS)
                            ElseIf DatabaseType = DatabaseTypes.MySql Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & SqlText(tStr) & "' Or [Hour2] = '" & SqlText(tStr) & "')", "Emp_A", DS)
                            End If
                            'Kiem tra Row rong
                            If DS.Tables("Emp_A").Rows.Count = 0 Then
                                ' Add_Rec_Empty returns the Number of the new Emp_A row, which the
                                ' update then fills as an open entry with only Hour1 set.
                                T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                Data_UpDate("Emp_A", "[Hour1] = '" & SqlText(tStr) & "', [Shift] = '" & SqlText(TShift) & "', [NCustomer] = " & tNumInv & ", [CCode] = '" & CardG_Code & "', [Customer] = '" & SqlText(CardG_Name) & "', [Date] = '" & Format(CardG_Date1, S_Date) & "'", " Where [Number] = " & T_NumRec)
                            End If
                        End If
                    End If
                    ' Clears every table in DS so the next line's lookups start empty. Lines
                    ' outside the date range skip both the lookups and this clear.
                    DS.Clear()
                End If
                ' Keeps the form responsive while a long file is processed.
                Application.DoEvents()
            End While
            sFile.Close()
            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Reports OK to the caller only after the whole file has been processed.
            ' CmdCancel_Click reports Cancel instead.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
