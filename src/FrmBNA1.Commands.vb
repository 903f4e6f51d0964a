' Command-button handlers for a stock item card form. Print and Barcode read the current record
' (NumRec) into DS, empty the tables of the local Report.mdb, copy rows into it through one reused
' ADODB recordset, and close that connection. They then reload those tables through ReportCon into
' DataReportSet and pass it to ClassReportA.Print_Crystal. New and Exit offer to save pending
' changes through S_Save, and carry on only while the shared Ok flag stays True. Price deletes
' Stock_D rows for the shown code, and Move opens FrmBAA44 after setting shared t-fields.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------------------------------------Print
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Any failing statement stops the print and its message is shown, so no report is sent
        ' with partial rows.
        On Error GoTo ErrPrint
        ' One recordset serves all four tables; each Open_Rec call points it at the next table
        ' before rows are added.
        Dim ADOR As New ADODB.Recordset
        ' NumRec is joined straight into the SQL, so it must be numeric. The Stock_C query leaves
        ' out movement rows whose NumCode is 0.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & NumRec & " And [NumCode] <> 0", "Stock_C", DS)
        ' A State of 1 means the ADO connection is open, for example after an earlier run failed
        ' before closing it; closing it first keeps Open from failing.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' All four report tables are emptied before inserting, so the report holds only this
        ' record's rows and never leftovers from an earlier print.
        dbTemp.Execute("Delete * From [Stock_A]")
        dbTemp.Execute("Delete * From [Stock_C]")
        dbTemp.Execute("Delete * From [CardB1]")
        dbTemp.Execute("Delete * From [Constants]")
        'Stock
        Open_Rec(dbTemp, ADOR, "Select * From [Stock_A]")
        ' Every field below reads Rows(0), so Stock_A must have returned a row; if it is empty,
        ' the index error jumps to ErrPrint and nothing is printed.
        ADOR.AddNew()
        ADOR.Fields("Number").Value = NumRec
        ' ToString turns a DBNull column into an empty string, so null source values arrive as
        ' blank text rather than failing the assignment.
        ADOR.Fields("Code").Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
        ADOR.Fields("NameA").Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
        ADOR.Fields("NoPec").Value = DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString
        ADOR.Fields("SGroup").Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
        ADOR.Fields("Quality").Value = DS.Tables("Stock_A").Rows(0).Item("Quality").ToString
        ADOR.Fields("Mensure").Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
        ADOR.Fields("Color").Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
        ADOR.Fields("Type1").Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
        ADOR.Fields("Type2").Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
        ADOR.Fields("Serial1").Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
        ADOR.Fields("Serial2").Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
        ADOR.Fields("NumType").Value = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString
        ADOR.Fields("DefType").Value = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString
        ADOR.Fields("Money").Value = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
        ADOR.Fields("RMoney").Value = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString
        ADOR.Fields("Sale01").Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
        ADOR.Fields("Sale02").Value = DS.Tables("Stock_A").Rows(0).Item("Sale02").ToString
        ADOR.Fields("Sale03").Value = DS.Tables("Stock_A").Rows(0).Item("Sale03").ToString
        ADOR.Fields("Sale04").Value = DS.Tables("Stock_A").Rows(0).Item("Sale04").ToString
        ADOR.Fields("Sale05").Value = DS.Tables("Stock_A").Rows(0).Item("Sale05").ToString
        ADOR.Fields("Sale06").Value = DS.Tables("Stock_A").Rows(0).Item("Sale06").ToString
        ADOR.Fields("Sale11").Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
        ADOR.Fields("Sale12").Value = DS.Tables("Stock_A").Rows(0).Item("Sale12").ToString
        ADOR.Fields("Sale13").Value = DS.Tables("Stock_A").Rows(0).Item("Sale13").ToString
        ADOR.Fields("Sale14").Value = DS.Tables("Stock_A").Rows(0).Item("Sale14").ToString
        ADOR.Fields("Sale15").Value = DS.Tables("Stock_A").Rows(0).Item("Sale15").ToString
        ADOR.Fields("Sale16").Value = DS.Tables("Stock_A").Rows(0).Item("Sale16").ToString
        ADOR.Update()
        'Movement
        Open_Rec(dbTemp, ADOR, "Select * From [Stock_C]")
        ' With no qualifying movement rows the loop body never runs, and the report's movement
        ' table stays empty.
        For i As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
            ADOR.AddNew()
            ADOR.Fields("Number").Value = NumRec
            ADOR.Fields("NumCode").Value = DS.Tables("Stock_C").Rows(i).Item("NumCode").ToString
            ADOR.Fields("Code").Value = DS.Tables("Stock_C").Rows(i).Item("Code").ToString
            ADOR.Fields("Name").Value = DS.Tables("Stock_C").Rows(i).Item("Name").ToString
            ADOR.Fields("Mensure").Value = DS.Tables("Stock_C").Rows(i).Item("Mensure").ToString
            ADOR.Fields("Color").Value = DS.Tables("Stock_C").Rows(i).Item("Color").ToString
            ADOR.Fields("Type").Value = DS.Tables("Stock_C").Rows(i).Item("Type").ToString
            ADOR.Fields("Qty").Value = DS.Tables("Stock_C").Rows(i).Item("Qty").ToString
            ADOR.Fields("TPrice").Value = DS.Tables("Stock_C").Rows(i).Item("TPrice").ToString
            ADOR.Fields("UPrice").Value = DS.Tables("Stock_C").Rows(i).Item("UPrice").ToString
            ADOR.Fields("Total").Value = DS.Tables("Stock_C").Rows(i).Item("Total").ToString
            ADOR.Update()
        Next
        'Card
        Open_Rec(dbTemp, ADOR, "Select * From [CardB1]")
        ' Card rows come from the on-screen grid DG1, not from the database, so the printout shows
        ' the grid as it currently stands. Num is the 1-based row position.
        For i As Integer = 0 To DG1.RowCount - 1
            ADOR.AddNew()
            ADOR.Fields("Num").Value = i + 1
            ADOR.Fields("Number").Value = NumRec
            ADOR.Fields("Stock").Value = DG1(0, i).Value
            ' Grid columns come in pairs, with odd indexes 1, 3, 5 and 7 in the first unit and the
            ' even index after each in the second. Any NumType other than 1, including empty text
            ' (Val gives 0), takes this two-unit branch. For example, columns 1 and 2 holding 3
            ' and 5, with Type1 "box" and Type2 "piece", give "3 box و 5 piece".
            If Val(NumType.Text) <> 1 Then
                ADOR.Fields("FNum").Value = Val(DG1(1, i).Value) & " " & Type1.Text & " و " & Val(DG1(2, i).Value) & " " & Type2.Text
                ADOR.Fields("NumIn").Value = Val(DG1(3, i).Value) & " " & Type1.Text & " و " & Val(DG1(4, i).Value) & " " & Type2.Text
                ADOR.Fields("NumOut").Value = Val(DG1(5, i).Value) & " " & Type1.Text & " و " & Val(DG1(6, i).Value) & " " & Type2.Text
                ADOR.Fields("NumNow").Value = Val(DG1(7, i).Value) & " " & Type1.Text & " و " & Val(DG1(8, i).Value) & " " & Type2.Text
            Else
                ' With a single unit only the odd columns are read, and the even columns are
                ' ignored.
                ADOR.Fields("FNum").Value = Val(DG1(1, i).Value) & " " & Type1.Text
                ADOR.Fields("NumIn").Value = Val(DG1(3, i).Value) & " " & Type1.Text
                ADOR.Fields("NumOut").Value = Val(DG1(5, i).Value) & " " & Type1.Text
                ADOR.Fields("NumNow").Value = Val(DG1(7, i).Value) & " " & Type1.Text
            End If
            ADOR.Update()
        Next
        'Constants
        Open_Rec(dbTemp, ADOR, "Select * From [Constants]")
        ADOR.AddNew()
        ' Constants gets exactly one row, which carries the user's titles and digit setting
        ' alongside the record number.
        ADOR.Fields("Number").Value = NumRec
        ADOR.Fields("Title1").Value = Users_Title1
        ADOR.Fields("Title2").Value = Users_Title2
        ADOR.Fields("Title3").Value = Users_Title3
        ADOR.Fields("Digits").Value = Users_Digits
        ADOR.Update()
        ADOR.Close()
        'Close Connection
        dbTemp.Close()
        ' DS is emptied once the rows are copied, so its tables don't keep this record's data for
        ' the next command.
        DS.Clear()
        'Report
        ReportCon.Open()
        ' Each adapter fills DataReportSet under the same table name it read from, so the report
        ' sees Stock_A, Stock_C and CardB1 as written above.
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_C]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_C")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [CardB1]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "CardB1")
        ReportCon.Close()
        'Profile
        ClassReportA.Print_Crystal(DataReportSet, 52, False)
        ' Clearing DataReportSet after printing stops the next Fill from adding to rows left by
        ' this one.
        DataReportSet.Clear()
        ' The explicit exit keeps a successful run from falling into the error block below.
        Exit Sub
ErrPrint:
        ' The error path empties both datasets and closes ReportCon, but leaves dbTemp as it was;
        ' the State check at the next run closes it if it is still open.
        DS.Clear()
        DataReportSet.Clear()
        ReportCon.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    '--------------------------------------------------------------------------------------------------------------BarCode
    Private Sub CmdBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBarCode.Click
        On Error GoTo ErrBarCode
        ' Cancelling the prompt or typing non-numeric text gives Val a value of 0, and so does a
        ' negative entry fall through; either way the If skips all work. The count is kept in the
        ' shared field i.
        i = Val(InputBox(LMessage(30), STitle, "1"))
        If i > 0 Then
            Dim ADOR As New ADODB.Recordset
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
            dbTemp.Execute("Delete * From [Stock_A]")
            dbTemp.Execute("Delete * From [Constants]")
            'Stock
            Open_Rec(dbTemp, ADOR, "Select * From [Stock_A]")
            ' One identical Stock_A row is written per requested copy. For example, entering 3
            ' gives three rows numbered 1, 2 and 3.
            For n As Integer = 1 To i
                ADOR.AddNew()
                ' Number holds the copy index n rather than NumRec, so the copies stay distinct
                ' rows. Unlike Print, NameE is also copied here.
                ADOR.Fields("Number").Value = n
                ADOR.Fields("Code").Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                ADOR.Fields("NameA").Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                ADOR.Fields("NameE").Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                ADOR.Fields("NoPec").Value = DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString
                ADOR.Fields("SGroup").Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                ADOR.Fields("Quality").Value = DS.Tables("Stock_A").Rows(0).Item("Quality").ToString
                ADOR.Fields("Mensure").Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                ADOR.Fields("Color").Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                ADOR.Fields("Type1").Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                ADOR.Fields("Type2").Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                ADOR.Fields("Serial1").Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                ADOR.Fields("Serial2").Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                ADOR.Fields("NumType").Value = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString
                ADOR.Fields("DefType").Value = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString
                ADOR.Fields("Money").Value = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
                ADOR.Fields("RMoney").Value = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString
                ADOR.Fields("Sale01").Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                ADOR.Fields("Sale02").Value = DS.Tables("Stock_A").Rows(0).Item("Sale02").ToString
                ADOR.Fields("Sale03").Value = DS.Tables("Stock_A").Rows(0).Item("Sale03").ToString
                ADOR.Fields("Sale04").Value = DS.Tables("Stock_A").Rows(0).Item("Sale04").ToString
                ADOR.Fields("Sale05").Value = DS.Tables("Stock_A").Rows(0).Item("Sale05").ToString
                ADOR.Fields("Sale06").Value = DS.Tables("Stock_A").Rows(0).Item("Sale06").ToString
                ADOR.Fields("Sale11").Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                ADOR.Fields("Sale12").Value = DS.Tables("Stock_A").Rows(0).Item("Sale12").ToString
                ADOR.Fields("Sale13").Value = DS.Tables("Stock_A").Rows(0).Item("Sale13").ToString
                ADOR.Fields("Sale14").Value = DS.Tables("Stock_A").Rows(0).Item("Sale14").ToString
                ADOR.Fields("Sale15").Value = DS.Tables("Stock_A").Rows(0).Item("Sale15").ToString
                ADOR.Fields("Sale16").Value = DS.Tables("Stock_A").Rows(0).Item("Sale16").ToString
                ADOR.Update()
            Next
            'Constants
            Open_Rec(dbTemp, ADOR, "Select * From [Constants]")
            ADOR.AddNew()
            ' Constants still records NumRec, so it names the real record even though the stock
            ' rows are numbered by copy.
            ADOR.Fields("Number").Value = NumRec
            ADOR.Fields("Title1").Value = Users_Title1
            ADOR.Fields("Title2").Value = Users_Title2
            ADOR.Fields("Title3").Value = Users_Title3
            ADOR.Fields("Digits").Value = Users_Digits
            ADOR.Update()
            ADOR.Close()
            'Close Connection
            dbTemp.Close()
            DS.Clear()
            'Report
            ReportCon.Open()
            DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
            ' Only Stock_A is loaded here; the movement and card tables are neither rebuilt nor
            ' read by this command.
            DataReportAdapter.Fill(DataReportSet, "Stock_A")
            ReportCon.Close()
            'Profile
            ClassReportA.Print_Crystal(DataReportSet, 50, False)
            DataReportSet.Clear()
        End If
        Exit Sub
ErrBarCode:
        DS.Clear()
        DataReportSet.Clear()
        ReportCon.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    '--------------------------------------------------------------------------------New
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset to True so that, when no save prompt is shown, the new card is still
        ' opened.
        Ok = True
        ' The prompt appears only while CmdSave is enabled and Users_Check(0) is True. Cancel
        ' leaves everything unchanged, No discards the edits, and Yes runs S_Save.
        If CmdSave.Enabled And Users_Check(0) = True Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
        End If
        ' After a Yes, the card is reset only if Ok is still True once S_Save returns.
        If Ok Then
            New_Edit(3) = True
            ' NumRec is zeroed before Fill_Card runs, so that call sees no current record number.
            NumRec = 0
            Fill_Card(False)
            SCode.Focus()
        End If
        ' The cursor is reset on every path that got past the Cancel check.
        Me.Cursor = Cursors.Default
    End Sub
    '--------------------------------------------------------------------------------Save
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '--------------------------------------------------------------------------------Move
    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim FBNA4 = New FrmBAA44
        ' The shared t-fields are set before the form is shown. Mensure and Color are blanked, so
        ' only the code and group are carried over.
        tCode = SCode.Text
        tMensure = ""
        tGroup = SGroup.Text
        tColor = ""
        ' Users_Check(10) chooses between a modeless window and a modal dialog that blocks this
        ' form until it closes.
        If Users_Check(10) = True Then FBNA4.Show(Me) Else FBNA4.ShowDialog(Me)
    End Sub
    '--------------------------------------------------------------------------------Price
    Private Sub CmdPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        ' With Resume Next, a failed delete is silently skipped and Close_Net still runs.
        On Error Resume Next
        ' With no code entered there is nothing to match, so the command does nothing.
        If SCode.Text = "" Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Open_Net()
            ' Doubling single quotes keeps a code that contains an apostrophe inside the SQL
            ' literal. Every Stock_D row whose CodeB equals the code is removed.
            Data_Delete("Stock_D", " Where [CodeB] = '" & SCode.Text.Replace("'", "''") & "'")
            Close_Net()
        End If
    End Sub
    '--------------------------------------------------------------------------------Exit
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Same save prompt as CmdNew, gated by Users_Check(3). Ok is set only inside this branch,
        ' and the form closes after Yes only if S_Save left it True.
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            ' With nothing to save, or without the Users_Check(3) setting, the form closes with no
            ' prompt.
            Me.Close()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------

End Class
