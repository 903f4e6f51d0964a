' Shows a report options dialog, puts the current user's settings into a Constants table in the
' given DataSet, binds that DataSet to a Crystal Reports document, and then prints it, saves it as
' PDF, emails it or shows it in a viewer. When Ok is True, the user's row in the main database is
' updated and then read back through the adapter that matches mdlConnection.DatabaseType.
' Otherwise, a single row is built from the Users_ values, written into the report database behind
' ReportCon and read back from there. Any failure inside the body closes ReportCon and shows the
' error message, and SqlText escapes text pasted into the SQL.
Imports Microsoft.VisualBasic
Imports System
Imports System.io
Imports System.Drawing.Printing
Public Class ClassReportE
    Sub New()

    End Sub
    ''' <summary>
    ''' SType only configures FrmRepE. Fill adds the Constants table to DataSet1 next to whatever
    ''' the caller already put there, and the report is bound to the whole set.
    ''' </summary>
    Public Shared Sub Print_Crystal(ByVal DataSet1 As DataSet, ByVal SType As Byte, ByVal Ok As Boolean)
        Try
            Dim frm1 As FrmRepE
            frm1 = New FrmRepE(SType)
            ' Anything other than OK returns before any database work, so Cancel leaves both
            ' databases untouched.
            If frm1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' All three adapters are created here, but each branch replaces and uses only the one
            ' for its provider.
            Dim adp1 As New System.Data.SqlClient.SqlDataAdapter
            Dim adp2 As New System.Data.OleDb.OleDbDataAdapter
            Dim adp3 As New MySql.Data.MySqlClient.MySqlDataAdapter
            If Ok = True Then
                ' Stores the dialog's Preview_Header and user flags 99 and 95 in Check39, Check38
                ' and Check11 of this user's row before reading it, so the report sees the new
                ' values.
                Module1.Data_UpDate("Constants", "[Check39] = " & Module1.Change_To_String(frm1.Preview_Header) & _
                                    ", [Check38] = " & Module1.Change_To_String(mdlConnection.Users_EmpChk(99)) & _
                                    ", [Check11] = " & Module1.Change_To_String(mdlConnection.Users_EmpChk(95)), _
                                    " Where [Number] = " & CStr(mdlConnection.Users_Number))
                If mdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
                    adp1 = New System.Data.SqlClient.SqlDataAdapter("SELECT * FROM Constants Where [Number] = " & CStr(mdlConnection.Users_Number), mdlConnection.GSQLConnection)
                    adp1.Fill(DataSet1, "Constants")
                ElseIf mdlConnection.DatabaseType = DatabaseTypes.Access Then
                    adp2 = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Constants Where [Number] = " & CStr(mdlConnection.Users_Number), mdlConnection.AccessConnection)
                    adp2.Fill(DataSet1, "Constants")
                ElseIf mdlConnection.DatabaseType = DatabaseTypes.MySql Then
                    ' MySQL does not accept square-bracket identifiers, so Number is left
                    ' unbracketed in this query only.
                    adp3 = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM Constants Where Number = " & CStr(mdlConnection.Users_Number), mdlConnection.MySQLConnection)
                    adp3.Fill(DataSet1, "Constants")
                End If
            Else
                ' Str1 and Str2 are the column and value lists, and each ends in ", " so the
                ' insert can append the rest. The loop covers Check0 to Check39, 40 columns, and
                ' Users_Check values go in unquoted.
                Dim Str1 As String = "[Number], "
                Dim Str2 As String = CStr(mdlConnection.Users_Number) & ", "
                For i As Integer = 0 To 39
                    ' Str adds a leading space for non-negative numbers, so Trim turns Str(7),
                    ' which is " 7", into "7" and gives "[Check7], ".
                    Str1 &= "[Check" & Trim(Str(i)) & "], "
                    Str2 &= CStr(mdlConnection.Users_Check(i)) & ", "
                Next
                ' ReportCon stays open across the delete, insert, update and fill, and is closed
                ' after the fill, or in the Catch when one of them fails.
                mdlConnection.ReportCon.Open()
                ' The delete runs before the insert so the later SELECT * reads the row written
                ' here.
                Data_Report_Delete("Constants", "")
                ' Columns and values match by position, so any change to one list must be made at
                ' the same place in the other. Text values are quoted and passed through SqlText,
                ' and numbers go in through CStr without quotes.
                Data_Report_Insert("Constants", Str1 & _
                                   "[Stock], [SGroup], [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], SDataBase", _
                                   Str2 & "'" & SqlText(mdlConnection.Users_Stock) & "', '" & SqlText(mdlConnection.Users_Group) & "', '" & SqlText(mdlConnection.Users_Kind) & "', '" & _
                                   SqlText(mdlConnection.Users_Money) & "', '" & SqlText(mdlConnection.Users_SalePrice) & "', '" & SqlText(mdlConnection.Users_Money1) & "', '" & SqlText(mdlConnection.Users_PurPrice) & "', '" & SqlText(mdlConnection.Users_WeekEnd) & "', '" & _
                                   SqlText(mdlConnection.Users_Code1) & "', '" & SqlText(mdlConnection.Users_Name1) & "', '" & _
                                   SqlText(mdlConnection.Users_Code2) & "', '" & SqlText(mdlConnection.Users_Name2) & "', '" & _
                                   SqlText(mdlConnection.Users_Code3) & "', '" & SqlText(mdlConnection.Users_Name3) & "', '" & _
                                   SqlText(mdlConnection.Users_Code4) & "', '" & SqlText(mdlConnection.Users_Name4) & "', '" & _
                                   SqlText(mdlConnection.Users_Code5) & "', '" & SqlText(mdlConnection.Users_Name5) & "', '" & _
                                   SqlText(mdlConnection.Users_Code6) & "', '" & SqlText(mdlConnection.Users_Name6) & "', '" & _
                                   SqlText(mdlConnection.Users_Code7) & "', '" & SqlText(mdlConnection.Users_Name7) & "', '" & _
                                   SqlText(mdlConnection.Users_Code8) & "', '" & SqlText(mdlConnection.Users_Name8) & "', '" & _
                                   SqlText(mdlConnection.Users_Code9) & "', '" & SqlText(mdlConnection.Users_Name9) & "', '" & _
                                   SqlText(mdlConnection.Users_Code10) & "', '" & SqlText(mdlConnection.Users_Name10) & "', '" & _
                                   SqlText(mdlConnection.Users_Code11) & "', '" & SqlText(mdlConnection.Users_Name11) & "', '" & _
                                   SqlText(mdlConnection.Users_Code12) & "', '" & SqlText(mdlConnection.Users_Name12) & "', '" & _
                                   SqlText(mdlConnection.Users_Code13) & "', '" & SqlText(mdlConnection.Users_Name13) & "', '" & _
                                   SqlText(mdlConnection.Users_Code14) & "', '" & SqlText(mdlConnection.Users_Name14) & "', " & _
                                   CStr(mdlConnection.Users_NumCode1) & ", " & CStr(mdlConnection.Users_NumCode2) & ", " & CStr(mdlConnection.Users_NumCode3) & ", " & CStr(mdlConnection.Users_NumCode4) & ", " & CStr(mdlConnection.Users_NumCode5) & ", " & CStr(mdlConnection.Users_NumCode6) & ", " & CStr(mdlConnection.Users_NumCode7) & ", " & CStr(mdlConnection.Users_NumCode8) & ", " & CStr(mdlConnection.Users_NumCode9) & ", " & CStr(mdlConnection.Users_NumCode10) & ", " & CStr(mdlConnection.Users_NumCode11) & ", " & CStr(mdlConnection.Users_NumCode12) & ", " & CStr(mdlConnection.Users_NumCode13) & ", " & CStr(mdlConnection.Users_NumCode14) & ", '" & SqlText(mdlConnection.STitle) & "', '" & SqlText(mdlConnection.Users_Title1) & "', '" & SqlText(mdlConnection.Users_Title2) & "', '" & SqlText(mdlConnection.Users_Title3) & "', " & CStr(mdlConnection.Users_Digits) & ", '" & SqlText(mdlConnection.Users_DataBase) & "'")
                ' Runs after the insert, so Check39 and Check38 in the report copy take the
                ' dialog's header choice and False instead of the Users_Check values.
                Data_Report_UpDate("Constants", "[Check39] = " & CStr(frm1.Preview_Header) & ", [Check38] = False", "")
                ' This branch always reads back through OleDb on ReportCon, whatever DatabaseType
                ' is.
                adp2 = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Constants]", mdlConnection.ReportCon)
                adp2.Fill(DataSet1, "Constants")
                mdlConnection.ReportCon.Close()
            End If

            Dim frm As New FrmReport
            Dim myReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' Any failure from here on, not only a missing file, ends in the catch, which shows
            ' the error's own message.
            myReportDocument.Load(Application.StartupPath & "\Report\" & frm1.Report_File)
            myReportDocument.SetDataSource(DataSet1)
            ' The window title shows the report name and the full path of the loaded file.
            frm.Text = frm1.Report_Name & "  -  " & Application.StartupPath & "\Report\" & frm1.Report_File
            frm.CrystalReportViewer1.ReportSource = myReportDocument
            ' The output flags are tested in order: printer, PDF, then email. The first True one
            ' wins, and with none set the viewer is shown.
            If frm1.Print_To_Printer = True Then
                ' Prints through the viewer control without showing its form, which is disposed
                ' below.
                frm.CrystalReportViewer1.PrintReport()
            ElseIf frm1.Save_To_PDF = True Then
                FrmMain.SaveFileDialog1.Filter = "Adobe Acrobat (*.PDF) | *.PDF"
                ' FileName is cleared first, so if it is still empty after the dialog, nothing was
                ' chosen; the dialog's return value itself is not checked.
                FrmMain.SaveFileDialog1.FileName = ""
                FrmMain.SaveFileDialog1.Title = "Export Report"
                FrmMain.SaveFileDialog1.InitialDirectory = ""
                FrmMain.SaveFileDialog1.ValidateNames = False
                FrmMain.SaveFileDialog1.ShowDialog()
                If FrmMain.SaveFileDialog1.FileName <> "" Then
                    Dim DestinationOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
                    DestinationOptions.DiskFileName = FrmMain.SaveFileDialog1.FileName
                    With myReportDocument.ExportOptions
                        .DestinationOptions = DestinationOptions
                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                    End With
                    myReportDocument.Export()
                    MsgBox("File Saved ...", MsgBoxStyle.Exclamation, mdlConnection.STitle)
                End If
            ElseIf frm1.Send_Email = True Then
                Dim DestinationOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
                ' The PDF goes into the Temp folder under the startup path, named after the
                ' report, and that path is passed to the mail form as sFilename.
                DestinationOptions.DiskFileName = Application.StartupPath & "\Temp\" & frm1.Report_Name & ".PDF"
                With myReportDocument.ExportOptions
                    .DestinationOptions = DestinationOptions
                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                End With
                myReportDocument.Export()

                ' The mail form gets its recipient from Users_ACC_T_ToEmail and its subject from
                ' the user name, with empty CC and body.
                Dim frm2 As New FrmOutlookE
                frm2.sCC = ""
                frm2.sTo = mdlConnection.Users_ACC_T_ToEmail
                frm2.sSubject = mdlConnection.Users_UserName
                frm2.sFilename = DestinationOptions.DiskFileName
                frm2.Label1.Text = "Are You Sure To Send Email ?"
                frm2.sBody = ""
                frm2.ShowDialog()
            Else
                frm.Show()
            End If
            ' Only the viewer branch calls Show, so after printing, PDF export or email the form
            ' and report document are released here. In the viewer case they stay alive for the
            ' open window.
            If Not frm.Visible Then
                frm.Dispose()
                myReportDocument.Close()
                myReportDocument.Dispose()
            End If
            Exit Sub
        Catch ex1 As Exception
            ' Runs for failures in either branch, including ones before ReportCon was opened.
            ' Calling Close on an already closed ADO.NET connection does not throw.
            mdlConnection.ReportCon.Close()
            MsgBox(ex1.Message, MsgBoxStyle.Exclamation, mdlConnection.STitle)
            Exit Sub
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the text stays inside one SQL literal, for example it's becomes
    ''' it''s. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
End Class
