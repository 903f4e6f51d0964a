' Handles the form's command buttons. Print and barcode both stage the loaded item's data in the
' local Report.mdb and then print a report, while the other buttons start a new card, save, open
' FrmBAE44, delete Stock_D rows for the current code, or close the form. Print and barcode share
' one path: read NumRec's rows into DS, empty the staging tables through dbTemp, copy rows in with
' one ADODB recordset, read them back into DataReportSet through ReportCon, call Print_Crystal,
' then clear DS and DataReportSet. New and Exit both offer to save through S_Save first and then
' check the shared Ok flag before going on.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report draws on three sources: the saved Stock_A and Stock_C rows for NumRec, DG1 as it
    ''' is now on screen, and the user title values. Unsaved typing reaches the report only where
    ''' the code reads controls, which is DG1, NumType, Type1 and Type2.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Every failing step is skipped and the next one runs. If no Stock_A row matches NumRec,
        ' a message is shown and nothing is written or printed.
        On Error Resume Next
        Dim RsTemp As New ADODB.Recordset
        Dim X, Y As Integer

        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)
        ' Stock_C lines whose NumCode is 0 are filtered out here, so they never reach the report.
        Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & NumRec & " And [NumCode] <> 0", "Stock_C", DS)
        ' This check runs before Report.mdb is touched, so a missing item leaves the staging
        ' tables as the previous print left them.
        If DS.Tables("Stock_A").Rows.Count = 0 Then
            DS.Clear()
            MsgBox("No stored item is loaded.", MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If

        ' State 1 is adStateOpen; closing first lets Open run again without failing on a
        ' connection that is already open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        ' Emptying all four staging tables means each print holds only this item's rows, because
        ' the report reads the tables whole with no filter on Number.
        dbTemp.Execute("Delete * From [Stock_A]")
        dbTemp.Execute("Delete * From [Stock_C]")
        dbTemp.Execute("Delete * From [CardB1]")
        dbTemp.Execute("Delete * From [Constants]")

        ' Exactly one Stock_A row is written, copied from the first row read. Every value goes
        ' through ToString, so a DBNull column is stored as an empty string.
        Call Open_Rec(dbTemp, RsTemp, "Select * From [Stock_A]")
        RsTemp.AddNew()
        RsTemp.Fields("Number").Value = NumRec
        RsTemp.Fields("Code").Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
        RsTemp.Fields("NameA").Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
        RsTemp.Fields("NoPec").Value = DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString
        RsTemp.Fields("SGroup").Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
        RsTemp.Fields("Quality").Value = DS.Tables("Stock_A").Rows(0).Item("Quality").ToString
        RsTemp.Fields("Mensure").Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
        RsTemp.Fields("Color").Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
        RsTemp.Fields("Type1").Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
        RsTemp.Fields("Type2").Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
        RsTemp.Fields("Serial1").Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
        RsTemp.Fields("Serial2").Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
        RsTemp.Fields("NumType").Value = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString
        RsTemp.Fields("DefType").Value = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString
        RsTemp.Fields("Money").Value = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
        RsTemp.Fields("RMoney").Value = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString
        RsTemp.Fields("Sale01").Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
        RsTemp.Fields("Sale02").Value = DS.Tables("Stock_A").Rows(0).Item("Sale02").ToString
        RsTemp.Fields("Sale03").Value = DS.Tables("Stock_A").Rows(0).Item("Sale03").ToString
        RsTemp.Fields("Sale04").Value = DS.Tables("Stock_A").Rows(0).Item("Sale04").ToString
        RsTemp.Fields("Sale05").Value = DS.Tables("Stock_A").Rows(0).Item("Sale05").ToString
        RsTemp.Fields("Sale06").Value = DS.Tables("Stock_A").Rows(0).Item("Sale06").ToString
        RsTemp.Fields("Sale11").Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
        RsTemp.Fields("Sale12").Value = DS.Tables("Stock_A").Rows(0).Item("Sale12").ToString
        RsTemp.Fields("Sale13").Value = DS.Tables("Stock_A").Rows(0).Item("Sale13").ToString
        RsTemp.Fields("Sale14").Value = DS.Tables("Stock_A").Rows(0).Item("Sale14").ToString
        RsTemp.Fields("Sale15").Value = DS.Tables("Stock_A").Rows(0).Item("Sale15").ToString
        RsTemp.Fields("Sale16").Value = DS.Tables("Stock_A").Rows(0).Item("Sale16").ToString
        RsTemp.Update()

        ' The same RsTemp object is reopened on each staging table in turn.
        Call Open_Rec(dbTemp, RsTemp, "Select * From [Stock_C]")
        ' With no Stock_C rows the loop body never runs and the table stays empty.
        For X = 0 To DS.Tables("Stock_C").Rows.Count - 1
            RsTemp.AddNew()
            RsTemp.Fields("Number").Value = NumRec
            RsTemp.Fields("NumCode").Value = DS.Tables("Stock_C").Rows(X).Item("NumCode").ToString
            RsTemp.Fields("Code").Value = DS.Tables("Stock_C").Rows(X).Item("Code").ToString
            RsTemp.Fields("Name").Value = DS.Tables("Stock_C").Rows(X).Item("Name").ToString
            RsTemp.Fields("Mensure").Value = DS.Tables("Stock_C").Rows(X).Item("Mensure").ToString
            RsTemp.Fields("Color").Value = DS.Tables("Stock_C").Rows(X).Item("Color").ToString
            RsTemp.Fields("Type").Value = DS.Tables("Stock_C").Rows(X).Item("Type").ToString
            RsTemp.Fields("Qty").Value = DS.Tables("Stock_C").Rows(X).Item("Qty").ToString
            ' Only TPrice is passed through To_English before it is stored; the other columns are
            ' copied as text.
            RsTemp.Fields("TPrice").Value = To_English(DS.Tables("Stock_C").Rows(X).Item("TPrice").ToString)
            RsTemp.Fields("UPrice").Value = DS.Tables("Stock_C").Rows(X).Item("UPrice").ToString
            RsTemp.Fields("Total").Value = DS.Tables("Stock_C").Rows(X).Item("Total").ToString
            RsTemp.Update()
        Next

        'Print Card B1...
        Call Open_Rec(dbTemp, RsTemp, "Select * From [CardB1]")
        ' Each grid row becomes one CardB1 row, numbered from 1 through Y + 1, so the third grid
        ' row gets Num 3.
        For Y = 0 To DG1.RowCount - 1
            RsTemp.AddNew()
            RsTemp.Fields("Num").Value = (Y + 1)
            RsTemp.Fields("Number").Value = NumRec
            RsTemp.Fields("Stock").Value = DG1.Item(0, Y).Value

            ' Grid columns pair up as (1,2), (3,4), (5,6) and (7,8), each pair being a quantity in
            ' Type1 and Type2 units. For example, cells 5 and 3 with Type1 "Box" and Type2 "Piece"
            ' give "5 Box & 3 Piece". When NumType is 1 only the first cell is used, giving "5
            ' Box". A NumType with no leading number gives Val 0 and takes the two-unit branch.
            If Val(NumType.Text) <> 1 Then
                RsTemp.Fields("FNum").Value = Val(DG1.Item(1, Y).Value) & " " & Type1.Text & " & " & Val(DG1.Item(2, Y).Value) & " " & Type2.Text
                RsTemp.Fields("NumIn").Value = Val(DG1.Item(3, Y).Value) & " " & Type1.Text & " & " & Val(DG1.Item(4, Y).Value) & " " & Type2.Text
                RsTemp.Fields("NumOut").Value = Val(DG1.Item(5, Y).Value) & " " & Type1.Text & " & " & Val(DG1.Item(6, Y).Value) & " " & Type2.Text
                RsTemp.Fields("NumNow").Value = Val(DG1.Item(7, Y).Value) & " " & Type1.Text & " & " & Val(DG1.Item(8, Y).Value) & " " & Type2.Text
            Else
                RsTemp.Fields("FNum").Value = Val(DG1.Item(1, Y).Value) & " " & Type1.Text
                RsTemp.Fields("NumIn").Value = Val(DG1.Item(3, Y).Value) & " " & Type1.Text
                RsTemp.Fields("NumOut").Value = Val(DG1.Item(5, Y).Value) & " " & Type1.Text
                RsTemp.Fields("NumNow").Value = Val(DG1.Item(7, Y).Value) & " " & Type1.Text
            End If
            RsTemp.Update()
        Next Y

        'Print Title...
        Call Open_Rec(dbTemp, RsTemp, "Select * From [Constants]")
        ' A single Constants row carries the three title lines and the digits setting, stamped
        ' with NumRec.
        RsTemp.AddNew()
        RsTemp.Fields("Number").Value = NumRec
        RsTemp.Fields("Title1").Value = Users_Title1
        RsTemp.Fields("Title2").Value = Users_Title2
        RsTemp.Fields("Title3").Value = Users_Title3
        RsTemp.Fields("Digits").Value = Users_Digits
        RsTemp.Update()

        ' The recordset and dbTemp are both closed before the staged data is read back through
        ' ReportCon.
        RsTemp.Close()
        dbTemp.Close()

        ' DS can be emptied here because its rows have already been copied into the staging
        ' tables.
        DS.Clear()
        ReportCon.Open()

        ' Each new adapter fills its own table name in DataReportSet. Fill adds rows to a table
        ' that already exists, which is why DataReportSet is cleared after printing.
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_C]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_C")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [CardB1]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "CardB1")

        ReportCon.Close()
        Call ClassReportE.Print_Crystal(DataReportSet, 152, False)
        DataReportSet.Clear()

    End Sub

    ''' <summary>
    ''' Prints the loaded item as many times as the user asks. The count comes from an input box
    ''' that defaults to 1, and one identical Stock_A row is staged per copy.
    ''' </summary>
    Private Sub CmdBarCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdBarCode.Click
        On Error Resume Next

        ' Val returns 0 for an empty answer, which includes Cancel, and for text with no leading
        ' number, so all of these end the handler. i is declared outside this method.
        i = Val(InputBox(LMessage(30), STitle, "1"))
        If i <= 0 Then Exit Sub
        Dim RsTemp As New ADODB.Recordset
        Dim X As Integer

        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count = 0 Then
            DS.Clear()
            MsgBox("No stored item is loaded.", MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        ' Only Stock_A and Constants are cleared here, since this report loads only Stock_A.
        dbTemp.Execute("Delete * From [Stock_A]")
        dbTemp.Execute("Delete * From [Constants]")

        Call Open_Rec(dbTemp, RsTemp, "Select * From [Stock_A]")
        ' Number takes the loop counter rather than NumRec, so asking for 3 copies writes three
        ' rows numbered 1, 2 and 3 with the same item data. This loop also copies NameE, which the
        ' print handler does not.
        For X = 1 To i
            RsTemp.AddNew()
            RsTemp.Fields("Number").Value = X
            RsTemp.Fields("Code").Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
            RsTemp.Fields("NameA").Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
            RsTemp.Fields("NameE").Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
            RsTemp.Fields("NoPec").Value = DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString
            RsTemp.Fields("SGroup").Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
            RsTemp.Fields("Quality").Value = DS.Tables("Stock_A").Rows(0).Item("Quality").ToString
            RsTemp.Fields("Mensure").Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
            RsTemp.Fields("Color").Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
            RsTemp.Fields("Type1").Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
            RsTemp.Fields("Type2").Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
            RsTemp.Fields("Serial1").Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
            RsTemp.Fields("Serial2").Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
            RsTemp.Fields("NumType").Value = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString
            RsTemp.Fields("DefType").Value = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString
            RsTemp.Fields("Money").Value = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
            RsTemp.Fields("RMoney").Value = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString
            RsTemp.Fields("Sale01").Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
            RsTemp.Fields("Sale02").Value = DS.Tables("Stock_A").Rows(0).Item("Sale02").ToString
            RsTemp.Fields("Sale03").Value = DS.Tables("Stock_A").Rows(0).Item("Sale03").ToString
            RsTemp.Fields("Sale04").Value = DS.Tables("Stock_A").Rows(0).Item("Sale04").ToString
            RsTemp.Fields("Sale05").Value = DS.Tables("Stock_A").Rows(0).Item("Sale05").ToString
            RsTemp.Fields("Sale06").Value = DS.Tables("Stock_A").Rows(0).Item("Sale06").ToString
            RsTemp.Fields("Sale11").Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
            RsTemp.Fields("Sale12").Value = DS.Tables("Stock_A").Rows(0).Item("Sale12").ToString
            RsTemp.Fields("Sale13").Value = DS.Tables("Stock_A").Rows(0).Item("Sale13").ToString
            RsTemp.Fields("Sale14").Value = DS.Tables("Stock_A").Rows(0).Item("Sale14").ToString
            RsTemp.Fields("Sale15").Value = DS.Tables("Stock_A").Rows(0).Item("Sale15").ToString
            RsTemp.Fields("Sale16").Value = DS.Tables("Stock_A").Rows(0).Item("Sale16").ToString
            RsTemp.Update()
        Next X

        'Print Title...
        Call Open_Rec(dbTemp, RsTemp, "Select * From [Constants]")
        RsTemp.AddNew()
        ' Unlike the Stock_A rows above, the Constants row still carries NumRec.
        RsTemp.Fields("Number").Value = NumRec
        RsTemp.Fields("Title1").Value = Users_Title1
        RsTemp.Fields("Title2").Value = Users_Title2
        RsTemp.Fields("Title3").Value = Users_Title3
        RsTemp.Fields("Digits").Value = Users_Digits
        RsTemp.Update()

        RsTemp.Close()
        dbTemp.Close()

        DS.Clear()
        ReportCon.Open()
        ' Only Stock_A is filled into DataReportSet for this print.
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        ReportCon.Close()
        Call ClassReportE.Print_Crystal(DataReportSet, 150, False)
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Ok is set True first, so the card is reset when no save prompt appears or the answer is No.
    ''' After S_Save runs, the reset happens only if Ok is still True.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim Ret As Integer

        Ok = True
        ' The save prompt appears only while CmdSave is enabled and Users_Check(0) is True.
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' AbortRetryIgnore (2) plus OkCancel (1) adds up to 3, the YesNoCancel style, which is
            ' why the result is compared with vbCancel and vbYes. An answer of No skips the save
            ' but still resets the card.
            Ret = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If Ret = vbCancel Then Exit Sub
            ' The wait cursor is set only on the prompt path. The reset at the end of the method
            ' runs on every path past Cancel.
            Me.Cursor = Cursors.WaitCursor
            If Ret = vbYes Then Call S_Save()
        End If
        If Ok = True Then
            ' New_Edit(3) and NumRec are changed before Fill_Card(False) is called, so both
            ' already hold their new values when it runs.
            New_Edit(3) = True
            NumRec = 0
            Call Fill_Card(False)
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim Forms As New FrmBAE44

        ' These values are declared outside this method and are set before the form is shown. Code
        ' and group come from this form, while measure and color are cleared.
        tCode = SCode.Text : tMensure = "" : tGroup = SGroup.Text : tColor = ""
        ' When Users_Check(10) is True the form opens modeless with this form as owner. Otherwise
        ' ShowDialog blocks until it closes.
        If Users_Check(10) = True Then
            Forms.Show(Me)
        Else
            Forms.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next
        ' An empty code returns before the confirmation prompt, so Stock_D is never touched
        ' without a code.
        If SCode.Text = "" Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            Call Open_Net()
            ' The where clause passed to Data_Delete matches CodeB against the current code.
            ' Single quotes in the code are doubled for the SQL literal, so O'B becomes 'O''B'.
            ' Open_Net and Close_Net bracket the call.
            Call Data_Delete("Stock_D", " Where [CodeB] = '" & Replace(SCode.Text, "'", "''") & "'")
            Call Close_Net()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Ret As Integer
        ' This uses the same three-button prompt as CmdNew. Cancel keeps the form open, No closes
        ' it without saving, and Yes saves and then closes only if Ok is still True. When CmdSave
        ' is disabled or Users_Check(3) is False, the form closes with no prompt.
        If CmdSave.Enabled And Users_Check(3) = True Then
            Ret = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If Ret = vbCancel Then Exit Sub
            ' Ok is set only on this branch, just before the possible save, so its value afterward
            ' reflects this save attempt.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Ret = vbYes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

End Class
