' Copies the row at index X of the table named S in DS into a new record of TDataRc1, field by
' field under matching column names, then saves it with Update. Only the name "Stock_G" has a
' field mapping; for any other S a record is still added and saved with no fields set.
Imports MySql.Data.MySqlClient
Partial Module Module5

    ''' <summary>
    ''' X must be a valid row index of DS.Tables(S), or the first field read fails and control jumps
    ''' to Add_Failed.
    ''' </summary>
    Private Sub Add_To_Temp1(ByVal X As Integer, ByVal S As String)
        ' A failing statement stops the copy: the pending record is cancelled and the error is
        ' raised to the caller.
        Dim Adding As Boolean = False
        On Error GoTo Add_Failed
        TDataRc1.AddNew()
        Adding = True
        Select Case S
            Case "Stock_G"
                ' Every value goes through ToString, so dates and numbers reach the target fields
                ' as text, not typed values.
                TDataRc1.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc1.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc1.Fields("Stock").Value = DS.Tables(S).Rows(X).Item("Stock").ToString
                TDataRc1.Fields("SGroup").Value = DS.Tables(S).Rows(X).Item("SGroup").ToString
                TDataRc1.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc1.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc1.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc1.Fields("Serial").Value = DS.Tables(S).Rows(X).Item("Serial").ToString
                TDataRc1.Fields("BarCode").Value = DS.Tables(S).Rows(X).Item("BarCode").ToString
                TDataRc1.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc1.Fields("Mensure").Value = DS.Tables(S).Rows(X).Item("Mensure").ToString
                TDataRc1.Fields("Color").Value = DS.Tables(S).Rows(X).Item("Color").ToString
                TDataRc1.Fields("Date1").Value = DS.Tables(S).Rows(X).Item("Date1").ToString
                TDataRc1.Fields("Date2").Value = DS.Tables(S).Rows(X).Item("Date2").ToString
                TDataRc1.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                TDataRc1.Fields("TypeE").Value = DS.Tables(S).Rows(X).Item("TypeE").ToString
                TDataRc1.Fields("Discount").Value = DS.Tables(S).Rows(X).Item("Discount").ToString
                TDataRc1.Fields("VAT").Value = DS.Tables(S).Rows(X).Item("VAT").ToString
                TDataRc1.Fields("Qty").Value = DS.Tables(S).Rows(X).Item("Qty").ToString
                TDataRc1.Fields("UPrice").Value = DS.Tables(S).Rows(X).Item("UPrice").ToString
                TDataRc1.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc1.Fields("TVAT").Value = DS.Tables(S).Rows(X).Item("TVAT").ToString
                TDataRc1.Fields("SolRet").Value = DS.Tables(S).Rows(X).Item("SolRet").ToString
                TDataRc1.Fields("Gather").Value = DS.Tables(S).Rows(X).Item("Gather").ToString
        End Select
        ' If Update fails, Adding is still True, so the handler cancels the unsaved record.
        TDataRc1.Update()
        Exit Sub
Add_Failed:
        ' The error is captured before CancelUpdate runs; rethrowing it with Throw Failure
        ' restarts its stack trace at this line.
        Dim Failure As Exception = Err.GetException()
        If Adding Then TDataRc1.CancelUpdate()
        Throw Failure
    End Sub
End Module
