' Writes a daily database backup named with the safe data-file name plus a DDMMYYYY date. It
' writes to the application's BackUp folder and, if the user agrees, to the flash drive. It then
' deletes flash-drive backups older than fifteen days; local backups are never pruned.
Partial Module Module5

    Public Sub Backup_Dealy()
        Dim SDB As String
        Dim SFile As String
        Dim SChkDate As String
        Dim SFileDate As String
        Dim DDate As Date
        Dim Files As String

        ' Everything runs only when Users_Check(2) returns True.
        If Users_Check(2) = True Then
            DDate = DateAdd("D", -15, Now.Date)
            FrmMain.Cursor = Cursors.WaitCursor
            '-------------------------------------------------------------- CREATE BACKUP DATABASE --------------------------------------------------------------
            SDB = Safe_Datafile(DataName)
            ' Day 5 of month 3 gives "0503" followed by the four-digit year.
            SFile = Format(Now.Day, "00") & Format(Now.Month, "00") & Format(Now.Year, "0000")
            ' Skipping an existing file limits backups to one per day per location.
            If IO.File.Exists(Application.StartupPath & "\BackUp\" & SDB & "_" & SFile & ".BAK") = False Then
                Database_BackUp(Application.StartupPath & "\BackUp\" & SDB & "_" & SFile & ".BAK")
            End If
            '------------------------------------------------------------------------------------------------------------------------------------------------------

            '--------------------------------------------------------- BACKUP DATABASE TO FLASH DRIVER --------------------------------------------------------
            If Not Flash_Driver = "" Then
                If IO.File.Exists(Flash_Driver & "\" & SDB & "_" & SFile & ".BAK") = False Then
                    ' A result of 6 means the user chose Yes.
                    If MsgBox(LMessage(15), MsgBoxStyle.YesNo + MsgBoxStyle.Question + 0, STitle) = 6 Then
                        Database_BackUp(Flash_Driver & "\" & SDB & "_" & SFile & ".BAK")
                    End If
                End If

                FrmMain.FileListBox1.Path = Flash_Driver
                For Each Files In FrmMain.FileListBox1.Items
                    ' The 13 extra characters are "_", eight date digits and ".BAK".
                    If Mid(Files, 1, Len(SDB) + 1) = SDB & "_" And Len(Files) = Len(SDB) + 13 Then
                        ' Reorders the name's DDMMYYYY digits into YYYYMMDD.
                        SFileDate = Mid(Files, Len(SDB) + 1 + 5, 4) & Mid(Files, Len(SDB) + 1 + 3, 2) & Mid(Files, (Len(SDB) + 1 + 1), 2)

                        SChkDate = Format(DDate.Year, "0000") & Format(DDate.Month, "00") & Format(DDate.Day, "00")
                        ' Both strings are fixed-width YYYYMMDD, so text order matches date order.
                        If SFileDate < SChkDate Then
                            IO.File.Delete(Flash_Driver & "\" & Files)
                        End If
                    End If
                Next
            End If
            '------------------------------------------------------------------------------------------------------------------------------------------------------
            FrmMain.Cursor = Cursors.Default
        End If
    End Sub

End Module
