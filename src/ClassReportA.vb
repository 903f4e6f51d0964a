Imports RESTAURANT.FrmRepA
Imports RESTAURANT.MdlConnection
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class ClassReportA

    ''' <summary>
    ''' Shows the report options dialog for SType and fills the "Constants" table of DataSet1. The
    ''' data comes from the live database when Ok is True, or from a single rebuilt row in the
    ''' report database otherwise. It then binds the Crystal report to that data and prints,
    ''' exports, emails or previews it, as the dialog chose.
    ''' </summary>
    Public Shared Sub Print_Crystal(ByVal DataSet1 As DataSet, ByVal SType As Byte, ByVal Ok As Boolean)
        Try
            Dim FrmRepA As New FrmRepA(SType)
            ' Cancelling the options dialog ends the call before anything is written, filled or
            ' shown.
            If FrmRepA.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' An adapter is created for each of the three back ends, but only the one that matches
            ' DatabaseType is rebuilt and used.
            Dim DataAdapter As New SqlDataAdapter
            Dim AccessDataAdapter As New OleDb.OleDbDataAdapter
            Dim MySQLDataAdapter As New MySqlDataAdapter

            ' The user's Constants row is first updated with the header-preview choice and two
            ' flags taken from Users_EmpChk(99) and Users_EmpChk(95), so the fill below reads
            ' these fresh values.
            If Ok = True Then Data_UpDate("Constants", "[Check39] = " & Change_To_String(FrmRepA.Preview_Header) & ", [Check38] = " & Change_To_String(Users_EmpChk(99)) & ", [Check11] = " & Change_To_String(Users_EmpChk(95)), " Where [Number] = " & Users_Number)

            If Ok = True Then

                ' Every branch runs the same query on its own connection, and only the MySQL query
                ' leaves out the brackets around Number.
                If DatabaseType = DatabaseTypes.SQLServer Then

                    DataAdapter = New SqlDataAdapter("SELECT * FROM Constants Where [Number] = " & Users_Number, GSQLConnection)
                    DataAdapter.Fill(DataSet1, "Constants")

                ElseIf DatabaseType = DatabaseTypes.Access Then

                    AccessDataAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM Constants Where [Number] = " & Users_Number, AccessConnection)
                    AccessDataAdapter.Fill(DataSet1, "Constants")

                ElseIf DatabaseType = DatabaseTypes.MySql Then

                    MySQLDataAdapter = New MySqlDataAdapter("SELECT * FROM Constants Where Number = " & Users_Number, MySQLConnection)
                    MySQLDataAdapter.Fill(DataSet1, "Constants")

                End If

            Else

                ' Builds the column names and the literal values in step. With Users_Number 5, the
                ' two strings start as "[Number], " and "5, ", then gain Check0 to Check39 and
                ' their values, each followed by ", " so the fixed columns can be appended.
                Dim ColumnName As String = "[Number], "
                Dim ColumnData As String = Users_Number & ", "
                Dim i As Integer

                For i = 0 To 39

                    ColumnName &= "[Check" & Trim(Str(i)) & "], "
                    ColumnData &= Users_Check(i) & ", "

                Next

                ' The report database's Constants table is emptied and refilled from the in-memory
                ' Users_ values, so the report sees exactly one row.
                ReportCon.Open()
                Data_Report_Delete("Constants", "")
                ' The numeric values (checks, NumCode1 to NumCode14 and Digits) are joined into
                ' the values text as literals. The 41 "?" markers are filled in order by the
                ' trailing arguments, from Users_Stock to Users_DataBase, and STitle lands in the
                ' UserName column. Any added column needs its name, marker and argument at
                ' matching positions.
                Data_Report_Insert("Constants", ColumnName & "[Stock], [SGroup], [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], SDataBase", ColumnData & "?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, " & Users_NumCode1 & ", " & Users_NumCode2 & ", " & Users_NumCode3 & ", " & Users_NumCode4 & ", " & Users_NumCode5 & ", " & Users_NumCode6 & ", " & Users_NumCode7 & ", " & Users_NumCode8 & ", " & Users_NumCode9 & ", " & Users_NumCode10 & ", " & Users_NumCode11 & ", " & Users_NumCode12 & ", " & Users_NumCode13 & ", " & Users_NumCode14 & ", ?, ?, ?, ?, " & Users_Digits & ", ?", Users_Stock, Users_Group, Users_Kind, Users_Money, Users_SalePrice, Users_Money1, Users_PurPrice, Users_WeekEnd, Users_Code1, Users_Name1, Users_Code2, Users_Name2, Users_Code3, Users_Name3, Users_Code4, Users_Name4, Users_Code5, Users_Name5, Users_Code6, Users_Name6, Users_Code7, Users_Name7, Users_Code8, Users_Name8, Users_Code9, Users_Name9, Users_Code10, Users_Name10, Users_Code11, Users_Name11, Users_Code12, Users_Name12, Users_Code13, Users_Name13, Users_Code14, Users_Name14, STitle, Users_Title1, Users_Title2, Users_Title3, Users_DataBase)
                ' No condition text is given, so Check39 takes the header-preview choice and
                ' Check38 is set to False on the row just inserted.
                Data_Report_UpDate("Constants", "[Check39] = " & FrmRepA.Preview_Header & ", [Check38] = False", "")

                ' The row is read back through ReportCon into DataSet1 before the connection is
                ' closed.
                AccessDataAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Constants]", ReportCon)
                AccessDataAdapter.Fill(DataSet1, "Constants")
                ReportCon.Close()

            End If

            Dim FrmReport As New FrmReport
            Dim rptob As New ReportDocument
            ' The report file named by the dialog is loaded from the Report folder under the
            ' application's startup path.
            rptob.Load(Application.StartupPath & "\Report\" & FrmRepA.Report_File)
            rptob.SetDataSource(DataSet1)
            FrmReport.Text = FrmRepA.Report_Name & "  -  " & Application.StartupPath & "\Report\" & FrmRepA.Report_File
            FrmReport.CrystalReportViewer1.ReportSource = rptob

            ' Only one output is produced, checked in this order: printer, PDF file, email, and
            ' otherwise an on-screen preview.
            If FrmRepA.Print_To_Printer = True Then

                FrmReport.CrystalReportViewer1.PrintReport()

            ElseIf FrmRepA.Save_To_PDF = True Then

                FrmMain.SaveFileDialog1.Filter = "Adobe Acrobat (*.PDF) | *.PDF"
                FrmMain.SaveFileDialog1.FileName = ""
                FrmMain.SaveFileDialog1.Title = "Export Report"
                FrmMain.SaveFileDialog1.InitialDirectory = ""
                FrmMain.SaveFileDialog1.ValidateNames = False
                ' The dialog result is not checked. FileName was cleared above, so an empty
                ' FileName afterwards is what skips the export.
                FrmMain.SaveFileDialog1.ShowDialog()
                If FrmMain.SaveFileDialog1.FileName <> "" Then

                    Dim DiskOpts As New DiskFileDestinationOptions
                    DiskOpts.DiskFileName = FrmMain.SaveFileDialog1.FileName

                    With rptob.ExportOptions
                        .DestinationOptions = DiskOpts
                        .ExportDestinationType = ExportDestinationType.DiskFile
                        .ExportFormatType = ExportFormatType.PortableDocFormat
                    End With

                    rptob.Export()
                    MsgBox("تم حفظ التقرير بنجاح", MsgBoxStyle.Exclamation, STitle)

                End If

            ElseIf FrmRepA.Send_Email = True Then

                Dim DiskOpts As New DiskFileDestinationOptions
                ' The PDF goes to the Temp folder under the startup path, named after the report,
                ' and that path is handed to the mail form as its attachment.
                DiskOpts.DiskFileName = Application.StartupPath & "\Temp\" & FrmRepA.Report_Name & ".PDF"
                With rptob.ExportOptions
                    .DestinationOptions = DiskOpts
                    .ExportDestinationType = ExportDestinationType.DiskFile
                    .ExportFormatType = ExportFormatType.PortableDocFormat
                End With
                rptob.Export()

                Dim FrmOutLook As New FrmOutlookA
                FrmOutLook.sCC = ""
                FrmOutLook.sTo = Users_ACC_T_ToEmail
                FrmOutLook.sSubject = Users_UserName
                FrmOutLook.sFilename = DiskOpts.DiskFileName
                FrmOutLook.Label1.Text = "هل أنت متأكد من إرسال التقرير بالإيميل ؟"
                FrmOutLook.sBody = ""
                FrmOutLook.ShowDialog()

            Else

                ' Only this branch shows the viewer, non-modally, so the form and report stay
                ' alive while it is open.
                FrmReport.Show()

            End If
            ' On the print, PDF and email paths the viewer was never shown, so the form and the
            ' report document are released here.
            If Not FrmReport.Visible Then
                FrmReport.Dispose()
                rptob.Close()
                rptob.Dispose()
            End If

        Catch ex As Exception
            ' Closes ReportCon in case the failure came between its Open and Close in the
            ' report-database branch.
            ReportCon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)

        End Try
    End Sub

End Class
