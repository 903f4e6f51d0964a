Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    'Add Data
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' Copies row Y of the source table tDS.Tables(S) into the active database, into the record
        ' whose Number is NumRec. Cases that call Data_UpDate overwrite a row that must already
        ' exist with that Number. Cases that call Data_Insert add a new detail row carrying NumRec
        ' as its link. With Resume Next, a failing statement is skipped and execution goes on. If
        ' any part of a case's long argument expression throws, for instance CDate on empty text,
        ' that table's write is not made at all.
        On Error Resume Next
        ' S must equal one of the Case labels exactly; any other name writes nothing and leaves
        ' Err untouched. Each case builds SQL by concatenation. Text columns are wrapped in single
        ' quotes, numeric columns are written as the source's ToString without quotes, and yes/no
        ' columns pass through Change_To_String.
        Select Case S
            ' In ACC_A every text column has its single quotes doubled, so a value like it's
            ' becomes it''s and stays inside its literal. Date and LastDate are parsed with CDate
            ' and re-emitted in S_Date, so the target gets its own date layout whatever the source
            ' used. Tools is always set from Change_To_String(True), not copied.
            Case "ACC_A"
                'ACC_A_All
                Data_UpDate("ACC_A", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString.Replace("'", "''") & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString.Replace("'", "''") & "', " & _
                             "[CodeR] = '" & tDS.Tables(S).Rows(Y)("CodeR").ToString.Replace("'", "''") & "', " & _
                             "[NameR] = '" & tDS.Tables(S).Rows(Y)("NameR").ToString.Replace("'", "''") & "', " & _
                             "[Mos] = " & tDS.Tables(S).Rows(Y)("Mos").ToString & ", " & _
                             "[NoName] = " & Change_To_String(tDS.Tables(S).Rows(Y)("NoName").ToString) & ", " & _
                             "[SNoName] = '" & tDS.Tables(S).Rows(Y)("SNoName").ToString.Replace("'", "''") & "', " & _
                             "[SNoNameE] = '" & tDS.Tables(S).Rows(Y)("SNoNameE").ToString.Replace("'", "''") & "', " & _
                             "[NameKh] = '" & tDS.Tables(S).Rows(Y)("NameKh").ToString.Replace("'", "''") & "', " & _
                             "[NameKhE] = '" & tDS.Tables(S).Rows(Y)("NameKhE").ToString.Replace("'", "''") & "', " & _
                             "[Sol] = " & tDS.Tables(S).Rows(Y)("Sol").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString.Replace("'", "''") & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString.Replace("'", "''") & "', " & _
                             "[Kind] = '" & tDS.Tables(S).Rows(Y)("Kind").ToString.Replace("'", "''") & "', " & _
                             "[KindE] = '" & tDS.Tables(S).Rows(Y)("KindE").ToString.Replace("'", "''") & "', " & _
                             "[KindR] = '" & tDS.Tables(S).Rows(Y)("KindR").ToString.Replace("'", "''") & "', " & _
                             "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString.Replace("'", "''") & "', " & _
                             "[Nationality] = '" & tDS.Tables(S).Rows(Y)("Nationality").ToString.Replace("'", "''") & "', " & _
                             "[Phone1] = '" & tDS.Tables(S).Rows(Y)("Phone1").ToString.Replace("'", "''") & "', " & _
                             "[Phone2] = '" & tDS.Tables(S).Rows(Y)("Phone2").ToString.Replace("'", "''") & "', " & _
                             "[Phone3] = '" & tDS.Tables(S).Rows(Y)("Phone3").ToString.Replace("'", "''") & "', " & _
                             "[Fax] = '" & tDS.Tables(S).Rows(Y)("Fax").ToString.Replace("'", "''") & "', " & _
                             "[Identity] = '" & tDS.Tables(S).Rows(Y)("Identity").ToString.Replace("'", "''") & "', " & _
                             "[EMail] = '" & tDS.Tables(S).Rows(Y)("EMail").ToString.Replace("'", "''") & "', " & _
                             "[Web] = '" & tDS.Tables(S).Rows(Y)("Web").ToString.Replace("'", "''") & "', " & _
                             "[Addr1] = '" & tDS.Tables(S).Rows(Y)("Addr1").ToString.Replace("'", "''") & "', " & _
                             "[Addr2] = '" & tDS.Tables(S).Rows(Y)("Addr2").ToString.Replace("'", "''") & "', " & _
                             "[Addr3] = '" & tDS.Tables(S).Rows(Y)("Addr3").ToString.Replace("'", "''") & "', " & _
                             "[Addr4] = '" & tDS.Tables(S).Rows(Y)("Addr4").ToString.Replace("'", "''") & "', " & _
                             "[Addr5] = '" & tDS.Tables(S).Rows(Y)("Addr5").ToString.Replace("'", "''") & "', " & _
                             "[Addr6] = '" & tDS.Tables(S).Rows(Y)("Addr6").ToString.Replace("'", "''") & "', " & _
                             "[TSale] = '" & tDS.Tables(S).Rows(Y)("TSale").ToString.Replace("'", "''") & "', " & _
                             "[TSaleE] = '" & tDS.Tables(S).Rows(Y)("TSaleE").ToString.Replace("'", "''") & "', " & _
                             "[Discount] = " & tDS.Tables(S).Rows(Y)("Discount").ToString & ", " & _
                             "[Gift] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Gift").ToString) & ", " & _
                             "[TPay] = '" & tDS.Tables(S).Rows(Y)("TPay").ToString.Replace("'", "''") & "', " & _
                             "[TPayE] = '" & tDS.Tables(S).Rows(Y)("TPayE").ToString.Replace("'", "''") & "', " & _
                             "[Day] = '" & tDS.Tables(S).Rows(Y)("Day").ToString.Replace("'", "''") & "', " & _
                             "[PayPer] = " & tDS.Tables(S).Rows(Y)("PayPer").ToString & ", " & _
                             "[SP] = " & Change_To_String(tDS.Tables(S).Rows(Y)("SP").ToString) & ", " & _
                             "[Tools] = " & Change_To_String(True) & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString.Replace("'", "''") & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' ACC_B copies its text columns as they stand, without the quote doubling used in
            ' ACC_A. SP is set to True whatever the source row holds. LastDate is the only date
            ' here, reformatted through CDate and S_Date. The other columns map one to one by
            ' name.
            Case "ACC_B"
                'ACC_B_All
                Data_UpDate("ACC_B", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "[CodeR] = '" & tDS.Tables(S).Rows(Y)("CodeR").ToString & "', " & _
                             "[NameR] = '" & tDS.Tables(S).Rows(Y)("NameR").ToString & "', " & _
                             "[Mos] = " & tDS.Tables(S).Rows(Y)("Mos").ToString & ", " & _
                             "[NoName] = " & Change_To_String(tDS.Tables(S).Rows(Y)("NoName").ToString) & ", " & _
                             "[SNoName] = '" & tDS.Tables(S).Rows(Y)("SNoName").ToString & "', " & _
                             "[SNoNameE] = '" & tDS.Tables(S).Rows(Y)("SNoNameE").ToString & "', " & _
                             "[FRased] = " & tDS.Tables(S).Rows(Y)("FRased").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[KindR] = '" & tDS.Tables(S).Rows(Y)("KindR").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[Nationality] = '" & tDS.Tables(S).Rows(Y)("Nationality").ToString & "', " & _
                             "[Phone1] = '" & tDS.Tables(S).Rows(Y)("Phone1").ToString & "', " & _
                             "[Phone2] = '" & tDS.Tables(S).Rows(Y)("Phone2").ToString & "', " & _
                             "[Phone3] = '" & tDS.Tables(S).Rows(Y)("Phone3").ToString & "', " & _
                             "[Fax] = '" & tDS.Tables(S).Rows(Y)("Fax").ToString & "', " & _
                             "[Identity] = '" & tDS.Tables(S).Rows(Y)("Identity").ToString & "', " & _
                             "[Addr1] = '" & tDS.Tables(S).Rows(Y)("Addr1").ToString & "', " & _
                             "[Addr2] = '" & tDS.Tables(S).Rows(Y)("Addr2").ToString & "', " & _
                             "[Addr3] = '" & tDS.Tables(S).Rows(Y)("Addr3").ToString & "', " & _
                             "[Addr4] = '" & tDS.Tables(S).Rows(Y)("Addr4").ToString & "', " & _
                             "[Addr5] = '" & tDS.Tables(S).Rows(Y)("Addr5").ToString & "', " & _
                             "[Addr6] = '" & tDS.Tables(S).Rows(Y)("Addr6").ToString & "', " & _
                             "[Allow] = " & tDS.Tables(S).Rows(Y)("Allow").ToString & ", " & _
                             "[SP] = " & Change_To_String(True) & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' In ACC_D, NumInv is not read from the source row but taken from t_NumInv, so the
            ' caller must set it before this call. NoInvE is rebuilt from NoInv through
            ' To_English, so any NoInvE in the source is ignored. The NumRec column is copied as
            ' quoted source text, while the row is still found by the NumRec parameter.
            Case "ACC_D"
                'ACC_D
                Data_UpDate("ACC_D", "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[NumB] = " & tDS.Tables(S).Rows(Y)("NumB").ToString & ", " & _
                             "[NumRec] = '" & tDS.Tables(S).Rows(Y)("NumRec").ToString & "', " & _
                             "[NumInv] = " & t_NumInv & ", " & _
                             "[Code] = " & tDS.Tables(S).Rows(Y)("Code").ToString & ", " & _
                             "[NoInv] = '" & tDS.Tables(S).Rows(Y)("NoInv").ToString & "', " & _
                             "[NoInvE] = '" & To_English(tDS.Tables(S).Rows(Y)("NoInv").ToString) & "', " & _
                             "[Maden] = " & tDS.Tables(S).Rows(Y)("Maden").ToString & ", " & _
                             "[Daen] = " & tDS.Tables(S).Rows(Y)("Daen").ToString & ", " & _
                             "[Betwen] = " & tDS.Tables(S).Rows(Y)("Betwen").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[SolM] = " & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "[NumCodeD] = " & tDS.Tables(S).Rows(Y)("NumCodeD").ToString & ", " & _
                             "[CodeD] = '" & tDS.Tables(S).Rows(Y)("CodeD").ToString & "', " & _
                             "[NameD] = '" & tDS.Tables(S).Rows(Y)("NameD").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[Abeer] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Abeer").ToString) & ", " & _
                             "[SP] = " & Change_To_String(tDS.Tables(S).Rows(Y)("SP").ToString) & ", " & _
                             "[Audit] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Audit").ToString) & ", " & _
                             "[Send] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Send").ToString) & ", " & _
                             "[SSend] = '" & tDS.Tables(S).Rows(Y)("SSend").ToString & "', " & _
                             "[SSendE] = '" & tDS.Tables(S).Rows(Y)("SSendE").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' ACC_E rows are inserted rather than updated, with Number set to NumRec so each line
            ' attaches to the record the caller is filling. Abeer is always written as
            ' Change_To_String(False). The column list and the value list both hold 21 entries in
            ' the same order, so a new column must be added at the matching position in both.
            Case "ACC_E"
                'ACC_E_Defa
                Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Num").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NumCode").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("Maden").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Daen").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "" & Change_To_String(False) & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("SNumInv").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("NumInv").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("SNumDoc").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("NumDoc").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Type").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NCustomer").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("CCode").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Customer").ToString & "', " & _
                             "'" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "'")
            ' In ACC_S the NumRec column comes from NumQ rather than the source, so the caller
            ' must set NumQ first. NoInvE is derived from NoInv with To_English. NumInv is written
            ' quoted as text here, while ACC_D writes its NumInv bare.
            Case "ACC_S"
                'ACC_S
                Data_UpDate("ACC_S", "[NumRec] = " & NumQ & ", " & _
                             "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[NumB] = " & tDS.Tables(S).Rows(Y)("NumB").ToString & ", " & _
                             "[NumInv] = '" & tDS.Tables(S).Rows(Y)("NumInv").ToString & "', " & _
                             "[CodeInv] = " & tDS.Tables(S).Rows(Y)("CodeInv").ToString & ", " & _
                             "[NoInv] = '" & tDS.Tables(S).Rows(Y)("NoInv").ToString & "', " & _
                             "[NoInvE] = '" & To_English(tDS.Tables(S).Rows(Y)("NoInv").ToString) & "', " & _
                             "[Total] = " & tDS.Tables(S).Rows(Y)("Total").ToString & ", " & _
                             "[NDoc] = " & tDS.Tables(S).Rows(Y)("NDoc").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[SolM] = " & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "[NumCode1] = " & tDS.Tables(S).Rows(Y)("NumCode1").ToString & ", " & _
                             "[Code1] = '" & tDS.Tables(S).Rows(Y)("Code1").ToString & "', " & _
                             "[Name1] = '" & tDS.Tables(S).Rows(Y)("Name1").ToString & "', " & _
                             "[NumCode2] = " & tDS.Tables(S).Rows(Y)("NumCode2").ToString & ", " & _
                             "[Code2] = '" & tDS.Tables(S).Rows(Y)("Code2").ToString & "', " & _
                             "[Name2] = '" & tDS.Tables(S).Rows(Y)("Name2").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[Audit] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Audit").ToString) & ", " & _
                             "[SP] = " & Change_To_String(tDS.Tables(S).Rows(Y)("SP").ToString) & ", " & _
                             "[Send] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Send").ToString) & ", " & _
                             "[SSend] = '" & tDS.Tables(S).Rows(Y)("SSend").ToString & "', " & _
                             "[SSendE] = '" & tDS.Tables(S).Rows(Y)("SSendE").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' ACC_X copies only Note, UserName and LastDate; the target row's other columns keep
            ' their current values.
            Case "ACC_X"
                'ACC_X
                Data_UpDate("ACC_X", "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' In ACC_Y, Money, RMoney and PMoney are quoted as text, while SolM, SolN and SolO are
            ' written bare as numbers. That is the same split used for the Money/SolM pairs in the
            ' other cases.
            Case "ACC_Y"
                'ACC_Y
                Data_UpDate("ACC_Y", "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[PMoney] = '" & tDS.Tables(S).Rows(Y)("PMoney").ToString & "', " & _
                             "[SolM] = " & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "[SolN] = " & tDS.Tables(S).Rows(Y)("SolN").ToString & ", " & _
                             "[SolO] = " & tDS.Tables(S).Rows(Y)("SolO").ToString & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' ACC_Z writes Ras plus the UserName and LastDate pair that most full-record cases end
            ' with.
            Case "ACC_Z"
                'ACC_Z
                Data_UpDate("ACC_Z", "[Ras] = '" & tDS.Tables(S).Rows(Y)("Ras").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' For Constants the SET list is built in gStr first, because its 40 check flags and 14
            ' code groups come from loops; the fixed columns are appended after them. No LastDate
            ' is written for this table.
            Case "Constants"
                gStr = ""
                ' Each CheckN text, such as "True" or "False", is converted to Boolean by the Dim
                ' assignment and then passed through Change_To_String. N runs 0 to 39, giving
                ' Check0 to Check39, the same 40 flags S_Save fills for a new user.
                For N As Integer = 0 To 39
                    Dim B As Boolean = tDS.Tables(S).Rows(Y)("Check" & N).ToString
                    gStr = gStr & "[Check" & N & "] = " & Change_To_String(B) & ", "
                Next
                ' Each K adds three columns: CodeK and NameK quoted, and NumCodeK bare. For
                ' example, K = 3 appends "[Code3] = '…', [Name3] = '…', [NumCode3] = …, ". After
                ' 14 passes gStr ends with a comma and space.
                For K As Integer = 1 To 14
                    gStr = gStr & "[Code" & K & "] = '" & tDS.Tables(S).Rows(Y)("Code" & K).ToString & "', "
                    gStr = gStr & "[Name" & K & "] = '" & tDS.Tables(S).Rows(Y)("Name" & K).ToString & "', "
                    gStr = gStr & "[NumCode" & K & "] = " & tDS.Tables(S).Rows(Y)("NumCode" & K).ToString & ", "
                Next
                ' Because gStr already ends in ", ", the fixed columns follow it directly, and
                ' UserName, the last one, closes the list without a trailing comma.
                Data_UpDate("Constants", gStr & "[SGroup] = '" & tDS.Tables(S).Rows(Y)("SGroup").ToString & "', " & _
                             "[Stock] = '" & tDS.Tables(S).Rows(Y)("Stock").ToString & "', " & _
                             "[Kind] = '" & tDS.Tables(S).Rows(Y)("Kind").ToString & "', " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[SalePrice] = '" & tDS.Tables(S).Rows(Y)("SalePrice").ToString & "', " & _
                             "[SalePriceE] = '" & tDS.Tables(S).Rows(Y)("SalePriceE").ToString & "', " & _
                             "[PurPrice] = '" & tDS.Tables(S).Rows(Y)("PurPrice").ToString & "', " & _
                             "[PurPriceE] = '" & tDS.Tables(S).Rows(Y)("PurPriceE").ToString & "', " & _
                             "[Title1] = '" & tDS.Tables(S).Rows(Y)("Title1").ToString & "', " & _
                             "[Title2] = '" & tDS.Tables(S).Rows(Y)("Title2").ToString & "', " & _
                             "[Title3] = '" & tDS.Tables(S).Rows(Y)("Title3").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "'", " Where [Number] = " & NumRec)
            ' In Emp_A, Date is reformatted to S_Date, but Hour1, Hour2 and the three Hours
            ' columns are copied as text unchanged. The Times columns are written bare as numbers,
            ' and Audit goes through Change_To_String like the other yes/no columns.
            Case "Emp_A"
                'Emp_A
                Data_UpDate("Emp_A", "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[Hour1] = '" & tDS.Tables(S).Rows(Y)("Hour1").ToString & "', " & _
                             "[Hour2] = '" & tDS.Tables(S).Rows(Y)("Hour2").ToString & "', " & _
                             "[Times] = " & tDS.Tables(S).Rows(Y)("Times").ToString & ", " & _
                             "[Hours] = '" & tDS.Tables(S).Rows(Y)("Hours").ToString & "', " & _
                             "[Times1] = " & tDS.Tables(S).Rows(Y)("Times1").ToString & ", " & _
                             "[Hours1] = '" & tDS.Tables(S).Rows(Y)("Hours1").ToString & "', " & _
                             "[Times2] = " & tDS.Tables(S).Rows(Y)("Times2").ToString & ", " & _
                             "[Hours2] = '" & tDS.Tables(S).Rows(Y)("Hours2").ToString & "', " & _
                             "[Shift] = '" & tDS.Tables(S).Rows(Y)("Shift").ToString & "', " & _
                             "[NCustomer] = " & tDS.Tables(S).Rows(Y)("NCustomer").ToString & ", " & _
                             "[CCode] = '" & tDS.Tables(S).Rows(Y)("CCode").ToString & "', " & _
                             "[Customer] = '" & tDS.Tables(S).Rows(Y)("Customer").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[Audit] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Audit").ToString) & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' In Emp_B, NumRec1 and NumRec2 come from NumQ and NumQ1, not from the source row, so
            ' both must hold the caller's values for this record before the call. The three
            ' NumCode/Code/Name triples follow the same bare/quoted pattern as Constants.
            Case "Emp_B"
                'Emp_B
                Data_UpDate("Emp_B", "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[NumRec1] = " & NumQ & ", " & _
                             "[NumRec2] = " & NumQ1 & ", " & _
                             "[NoInv] = '" & tDS.Tables(S).Rows(Y)("NoInv").ToString & "', " & _
                             "[SQty] = " & tDS.Tables(S).Rows(Y)("SQty").ToString & ", " & _
                             "[SMonth] = " & tDS.Tables(S).Rows(Y)("SMonth").ToString & ", " & _
                             "[SWeek] = " & tDS.Tables(S).Rows(Y)("SWeek").ToString & ", " & _
                             "[SYear] = " & tDS.Tables(S).Rows(Y)("SYear").ToString & ", " & _
                             "[SSum] = " & tDS.Tables(S).Rows(Y)("SSum").ToString & ", " & _
                             "[SPaid] = " & tDS.Tables(S).Rows(Y)("SPaid").ToString & ", " & _
                             "[NumCode1] = " & tDS.Tables(S).Rows(Y)("NumCode1").ToString & ", " & _
                             "[Code1] = '" & tDS.Tables(S).Rows(Y)("Code1").ToString & "', " & _
                             "[Name1] = '" & tDS.Tables(S).Rows(Y)("Name1").ToString & "', " & _
                             "[NumCode2] = " & tDS.Tables(S).Rows(Y)("NumCode2").ToString & ", " & _
                             "[Code2] = '" & tDS.Tables(S).Rows(Y)("Code2").ToString & "', " & _
                             "[Name2] = '" & tDS.Tables(S).Rows(Y)("Name2").ToString & "', " & _
                             "[NumCode3] = " & tDS.Tables(S).Rows(Y)("NumCode3").ToString & ", " & _
                             "[Code3] = '" & tDS.Tables(S).Rows(Y)("Code3").ToString & "', " & _
                             "[Name3] = '" & tDS.Tables(S).Rows(Y)("Name3").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Emp_C rows are inserted as detail lines under NumRec, with 16 columns and 16 values
            ' in matching order. Money, RMoney, CCode, Customer and Note are quoted; the rest are
            ' bare numbers.
            Case "Emp_C"
                'Emp_C
                Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", NumRec & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NumP").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NCustomer").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("CCode").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Customer").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("SRate").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("SHour").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("SPaid").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Wages").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Extra").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Rased1").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Rased2").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Note").ToString & "'")
            ' Emp_S copies its Hour and Hours columns as text as they stand. Times, Rate1 and
            ' Rate2 are written bare.
            Case "Emp_S"
                'Emp_S
                Data_UpDate("Emp_S", "[Shift] = '" & tDS.Tables(S).Rows(Y)("Shift").ToString & "', " & _
                             "[Hour1] = '" & tDS.Tables(S).Rows(Y)("Hour1").ToString & "', " & _
                             "[Hour2] = '" & tDS.Tables(S).Rows(Y)("Hour2").ToString & "', " & _
                             "[Times] = " & tDS.Tables(S).Rows(Y)("Times").ToString & ", " & _
                             "[Hours] = '" & tDS.Tables(S).Rows(Y)("Hours").ToString & "', " & _
                             "[Rate1] = " & tDS.Tables(S).Rows(Y)("Rate1").ToString & ", " & _
                             "[Rate2] = " & tDS.Tables(S).Rows(Y)("Rate2").ToString & ", " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' In Employee, Mos and Salary pass through Val, which reads the leading number and
            ' gives 0 when there is none: "" gives 0, "1500.5" gives 1500.5 and "12x" gives 12.
            ' The eight optional date columns go through Date_Or_Null and are not run through
            ' CDate here. LastDate is still parsed and written in S_Date.
            Case "Employee"
                'Employee
                Data_UpDate("Employee", "[Mos] = " & Val(tDS.Tables(S).Rows(Y)("Mos").ToString) & ", " & _
                             "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[NameA] = '" & tDS.Tables(S).Rows(Y)("NameA").ToString & "', " & _
                             "[NameE] = '" & tDS.Tables(S).Rows(Y)("NameE").ToString & "', " & _
                             "[Salary] = " & Val(tDS.Tables(S).Rows(Y)("Salary").ToString) & ", " & _
                             "[JobType] = '" & tDS.Tables(S).Rows(Y)("JobType").ToString & "', " & _
                             "[Nationality] = '" & tDS.Tables(S).Rows(Y)("Nationality").ToString & "', " & _
                             "[PassportNo] = '" & tDS.Tables(S).Rows(Y)("PassportNo").ToString & "', " & _
                             "[IDNumber] = '" & tDS.Tables(S).Rows(Y)("IDNumber").ToString & "', " & _
                             "[ResidentFileNo] = '" & tDS.Tables(S).Rows(Y)("ResidentFileNo").ToString & "', " & _
                             "[JoiningDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("JoiningDate").ToString) & ", " & _
                             "[LeavingDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("LeavingDate").ToString) & ", " & _
                             "[PassportIssueDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("PassportIssueDate").ToString) & ", " & _
                             "[PassportExpiryDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("PassportExpiryDate").ToString) & ", " & _
                             "[ResidentIssueDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("ResidentIssueDate").ToString) & ", " & _
                             "[ResidentExpiryDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("ResidentExpiryDate").ToString) & ", " & _
                             "[IDIssueDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("IDIssueDate").ToString) & ", " & _
                             "[IDExpiryDate] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("IDExpiryDate").ToString) & ", " & _
                             "[Notes] = '" & tDS.Tables(S).Rows(Y)("Notes").ToString & "', " & _
                             "[Text01] = '" & tDS.Tables(S).Rows(Y)("Text01").ToString & "', " & _
                             "[Text02] = '" & tDS.Tables(S).Rows(Y)("Text02").ToString & "', " & _
                             "[Text03] = '" & tDS.Tables(S).Rows(Y)("Text03").ToString & "', " & _
                             "[Text04] = '" & tDS.Tables(S).Rows(Y)("Text04").ToString & "', " & _
                             "[Text05] = '" & tDS.Tables(S).Rows(Y)("Text05").ToString & "', " & _
                             "[Text06] = '" & tDS.Tables(S).Rows(Y)("Text06").ToString & "', " & _
                             "[Text07] = '" & tDS.Tables(S).Rows(Y)("Text07").ToString & "', " & _
                             "[Text08] = '" & tDS.Tables(S).Rows(Y)("Text08").ToString & "', " & _
                             "[Text09] = '" & tDS.Tables(S).Rows(Y)("Text09").ToString & "', " & _
                             "[Text10] = '" & tDS.Tables(S).Rows(Y)("Text10").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Others copies twenty Text columns as quoted text and writes no UserName or LastDate.
            Case "Others"
                'Others
                Data_UpDate("Others", "[Text01] = '" & tDS.Tables(S).Rows(Y)("Text01").ToString & "', " & _
                             "[Text02] = '" & tDS.Tables(S).Rows(Y)("Text02").ToString & "', " & _
                             "[Text03] = '" & tDS.Tables(S).Rows(Y)("Text03").ToString & "', " & _
                             "[Text04] = '" & tDS.Tables(S).Rows(Y)("Text04").ToString & "', " & _
                             "[Text05] = '" & tDS.Tables(S).Rows(Y)("Text05").ToString & "', " & _
                             "[Text06] = '" & tDS.Tables(S).Rows(Y)("Text06").ToString & "', " & _
                             "[Text07] = '" & tDS.Tables(S).Rows(Y)("Text07").ToString & "', " & _
                             "[Text08] = '" & tDS.Tables(S).Rows(Y)("Text08").ToString & "', " & _
                             "[Text09] = '" & tDS.Tables(S).Rows(Y)("Text09").ToString & "', " & _
                             "[Text10] = '" & tDS.Tables(S).Rows(Y)("Text10").ToString & "', " & _
                             "[Text11] = '" & tDS.Tables(S).Rows(Y)("Text11").ToString & "', " & _
                             "[Text12] = '" & tDS.Tables(S).Rows(Y)("Text12").ToString & "', " & _
                             "[Text13] = '" & tDS.Tables(S).Rows(Y)("Text13").ToString & "', " & _
                             "[Text14] = '" & tDS.Tables(S).Rows(Y)("Text14").ToString & "', " & _
                             "[Text15] = '" & tDS.Tables(S).Rows(Y)("Text15").ToString & "', " & _
                             "[Text16] = '" & tDS.Tables(S).Rows(Y)("Text16").ToString & "', " & _
                             "[Text17] = '" & tDS.Tables(S).Rows(Y)("Text17").ToString & "', " & _
                             "[Text18] = '" & tDS.Tables(S).Rows(Y)("Text18").ToString & "', " & _
                             "[Text19] = '" & tDS.Tables(S).Rows(Y)("Text19").ToString & "', " & _
                             "[Text20] = '" & tDS.Tables(S).Rows(Y)("Text20").ToString & "'", " Where [Number] = " & NumRec)
            ' In Phones, Birthday, DateBegin and DateEnd are copied as raw quoted text, not parsed
            ' with CDate, so they reach the target in whatever form the source held them. Only
            ' LastDate is reformatted to S_Date.
            Case "Phones"
                'Phones
                Data_UpDate("Phones", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[FirstName] = '" & tDS.Tables(S).Rows(Y)("FirstName").ToString & "', " & _
                             "[LastName] = '" & tDS.Tables(S).Rows(Y)("LastName").ToString & "', " & _
                             "[Father] = '" & tDS.Tables(S).Rows(Y)("Father").ToString & "', " & _
                             "[Mother] = '" & tDS.Tables(S).Rows(Y)("Mother").ToString & "', " & _
                             "[Palce] = '" & tDS.Tables(S).Rows(Y)("Palce").ToString & "', " & _
                             "[Birthday] = '" & tDS.Tables(S).Rows(Y)("Birthday").ToString & "', " & _
                             "[DateBegin] = '" & tDS.Tables(S).Rows(Y)("DateBegin").ToString & "', " & _
                             "[DateEnd] = '" & tDS.Tables(S).Rows(Y)("DateEnd").ToString & "', " & _
                             "[Nationality] = '" & tDS.Tables(S).Rows(Y)("Nationality").ToString & "', " & _
                             "[Phone1] = '" & tDS.Tables(S).Rows(Y)("Phone1").ToString & "', " & _
                             "[Phone2] = '" & tDS.Tables(S).Rows(Y)("Phone2").ToString & "', " & _
                             "[Phone3] = '" & tDS.Tables(S).Rows(Y)("Phone3").ToString & "', " & _
                             "[Fax] = '" & tDS.Tables(S).Rows(Y)("Fax").ToString & "', " & _
                             "[EMail] = '" & tDS.Tables(S).Rows(Y)("EMail").ToString & "', " & _
                             "[Web] = '" & tDS.Tables(S).Rows(Y)("Web").ToString & "', " & _
                             "[Addr1] = '" & tDS.Tables(S).Rows(Y)("Addr1").ToString & "', " & _
                             "[Addr2] = '" & tDS.Tables(S).Rows(Y)("Addr2").ToString & "', " & _
                             "[Addr3] = '" & tDS.Tables(S).Rows(Y)("Addr3").ToString & "', " & _
                             "[Addr4] = '" & tDS.Tables(S).Rows(Y)("Addr4").ToString & "', " & _
                             "[Addr5] = '" & tDS.Tables(S).Rows(Y)("Addr5").ToString & "', " & _
                             "[Addr6] = '" & tDS.Tables(S).Rows(Y)("Addr6").ToString & "', " & _
                             "[Job] = '" & tDS.Tables(S).Rows(Y)("Job").ToString & "', " & _
                             "[Mark] = '" & tDS.Tables(S).Rows(Y)("Mark").ToString & "', " & _
                             "[ByName] = '" & tDS.Tables(S).Rows(Y)("ByName").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Stock_A has the largest mapping. SP is set to True rather than copied, and NoTKE is
            ' derived from NoTK through To_English. Gather and DefType are yes/no columns through
            ' Change_To_String, while Gift, VAT, NH and every Pur, Sale, LSale, OSale, WSale and
            ' ASale price are written bare as numbers.
            Case "Stock_A"
                'Stock_A_All
                Data_UpDate("Stock_A", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[NameA] = '" & tDS.Tables(S).Rows(Y)("NameA").ToString & "', " & _
                             "[NameE] = '" & tDS.Tables(S).Rows(Y)("NameE").ToString & "', " & _
                             "[NoPec] = '" & tDS.Tables(S).Rows(Y)("NoPec").ToString & "', " & _
                             "[NoPecE] = '" & tDS.Tables(S).Rows(Y)("NoPecE").ToString & "', " & _
                             "[SGroup] = '" & tDS.Tables(S).Rows(Y)("SGroup").ToString & "', " & _
                             "[Gather] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Gather").ToString) & ", " & _
                             "[FileName] = '" & tDS.Tables(S).Rows(Y)("FileName").ToString & "', " & _
                             "[GNum] = " & tDS.Tables(S).Rows(Y)("GNum").ToString & ", " & _
                             "[GCode] = '" & tDS.Tables(S).Rows(Y)("GCode").ToString & "', " & _
                             "[Quality] = '" & tDS.Tables(S).Rows(Y)("Quality").ToString & "', " & _
                             "[Mensure] = '" & tDS.Tables(S).Rows(Y)("Mensure").ToString & "', " & _
                             "[Source] = '" & tDS.Tables(S).Rows(Y)("Source").ToString & "', " & _
                             "[Place] = '" & tDS.Tables(S).Rows(Y)("Place").ToString & "', " & _
                             "[Maker] = '" & tDS.Tables(S).Rows(Y)("Maker").ToString & "', " & _
                             "[Color] = '" & tDS.Tables(S).Rows(Y)("Color").ToString & "', " & _
                             "[Origin] = '" & tDS.Tables(S).Rows(Y)("Origin").ToString & "', " & _
                             "[Style] = '" & tDS.Tables(S).Rows(Y)("Style").ToString & "', " & _
                             "[Type1] = '" & tDS.Tables(S).Rows(Y)("Type1").ToString & "', " & _
                             "[Type2] = '" & tDS.Tables(S).Rows(Y)("Type2").ToString & "', " & _
                             "[Serial1] = '" & tDS.Tables(S).Rows(Y)("Serial1").ToString & "', " & _
                             "[Serial2] = '" & tDS.Tables(S).Rows(Y)("Serial2").ToString & "', " & _
                             "[NumType] = " & tDS.Tables(S).Rows(Y)("NumType").ToString & ", " & _
                             "[DefType] = " & Change_To_String(tDS.Tables(S).Rows(Y)("DefType").ToString) & ", " & _
                             "[NumLow] = " & tDS.Tables(S).Rows(Y)("NumLow").ToString & ", " & _
                             "[NumHigh] = " & tDS.Tables(S).Rows(Y)("NumHigh").ToString & ", " & _
                             "[NH] = " & tDS.Tables(S).Rows(Y)("NH").ToString & ", " & _
                             "[VAT] = " & tDS.Tables(S).Rows(Y)("VAT").ToString & ", " & _
                             "[Gift] = " & tDS.Tables(S).Rows(Y)("Gift").ToString & ", " & _
                             "[NumG] = " & tDS.Tables(S).Rows(Y)("NumG").ToString & ", " & _
                             "[CodeG] = '" & tDS.Tables(S).Rows(Y)("CodeG").ToString & "', " & _
                             "[TypeG1] = '" & tDS.Tables(S).Rows(Y)("TypeG1").ToString & "', " & _
                             "[NumT] = " & tDS.Tables(S).Rows(Y)("NumT").ToString & ", " & _
                             "[TypeG2] = '" & tDS.Tables(S).Rows(Y)("TypeG2").ToString & "', " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[NoTK] = '" & tDS.Tables(S).Rows(Y)("NoTK").ToString & "', " & _
                             "[NoTKE] = '" & To_English(tDS.Tables(S).Rows(Y)("NoTK").ToString) & "', " & _
                             "[Pur06] = " & tDS.Tables(S).Rows(Y)("Pur06").ToString & ", " & _
                             "[Pur16] = " & tDS.Tables(S).Rows(Y)("Pur16").ToString & ", " & _
                             "[Sale01] = " & tDS.Tables(S).Rows(Y)("Sale01").ToString & ", " & _
                             "[Sale02] = " & tDS.Tables(S).Rows(Y)("Sale02").ToString & ", " & _
                             "[Sale03] = " & tDS.Tables(S).Rows(Y)("Sale03").ToString & ", " & _
                             "[Sale04] = " & tDS.Tables(S).Rows(Y)("Sale04").ToString & ", " & _
                             "[Sale05] = " & tDS.Tables(S).Rows(Y)("Sale05").ToString & ", " & _
                             "[Sale06] = " & tDS.Tables(S).Rows(Y)("Sale06").ToString & ", " & _
                             "[Sale11] = " & tDS.Tables(S).Rows(Y)("Sale11").ToString & ", " & _
                             "[Sale12] = " & tDS.Tables(S).Rows(Y)("Sale12").ToString & ", " & _
                             "[Sale13] = " & tDS.Tables(S).Rows(Y)("Sale13").ToString & ", " & _
                             "[Sale14] = " & tDS.Tables(S).Rows(Y)("Sale14").ToString & ", " & _
                             "[Sale15] = " & tDS.Tables(S).Rows(Y)("Sale15").ToString & ", " & _
                             "[Sale16] = " & tDS.Tables(S).Rows(Y)("Sale16").ToString & ", " & _
                             "[LSale1] = " & tDS.Tables(S).Rows(Y)("LSale1").ToString & ", " & _
                             "[OSale1] = " & tDS.Tables(S).Rows(Y)("OSale1").ToString & ", " & _
                             "[WSale1] = " & tDS.Tables(S).Rows(Y)("WSale1").ToString & ", " & _
                             "[ASale1] = " & tDS.Tables(S).Rows(Y)("ASale1").ToString & ", " & _
                             "[LSale2] = " & tDS.Tables(S).Rows(Y)("LSale2").ToString & ", " & _
                             "[OSale2] = " & tDS.Tables(S).Rows(Y)("OSale2").ToString & ", " & _
                             "[WSale2] = " & tDS.Tables(S).Rows(Y)("WSale2").ToString & ", " & _
                             "[ASale2] = " & tDS.Tables(S).Rows(Y)("ASale2").ToString & ", " & _
                             "[SolRet] = " & tDS.Tables(S).Rows(Y)("SolRet").ToString & ", " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[SP] = " & Change_To_String(True) & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Stock_C lines are inserted under NumRec, with 11 columns and 11 values in the same
            ' order. TPrice is quoted as text, while Qty, UPrice and Total are bare.
            Case "Stock_C"
                'Stock_C
                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", NumRec & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NumCode").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Mensure").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Color").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Type").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("Qty").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("TPrice").ToString & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("UPrice").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Total").ToString & "")
            ' Stock_D does not read tDS.Tables(S). Code, Date, Money and SolM come from row FoFo
            ' of tDS's Stock_F, and the second code, UPrice and Type from row Y of
            ' DS.Tables("Stock_G"). Here Y therefore indexes DS's Stock_G, and FoFo must point at
            ' the invoice being copied. NumRec goes into NumInv, not Number.
            Case "Stock_D"
                'Stock_D
                Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", NumRec & ", " & _
                             "'" & tDS.Tables("Stock_F").Rows(FoFo)("Code").ToString & "', " & _
                             "'" & DS.Tables("Stock_G").Rows(Y)("Code").ToString & "', " & _
                             "'" & Format(CDate(tDS.Tables("Stock_F").Rows(FoFo)("Date").ToString), S_Date) & "', " & _
                             "" & DS.Tables("Stock_G").Rows(Y)("UPrice").ToString & ", " & _
                             "'" & tDS.Tables("Stock_F").Rows(FoFo)("Money").ToString & "', " & _
                             "" & tDS.Tables("Stock_F").Rows(FoFo)("SolM").ToString & ", " & _
                             "'" & DS.Tables("Stock_G").Rows(Y)("Type").ToString & "'")
            ' Stock_F holds the invoice header, and every text column here has its quotes doubled,
            ' including the To_English results. NoInvE, TSaleE and TPayE are derived from NoInv,
            ' TSale and TPay rather than copied. The NumRec column takes NumQ, FPay goes through
            ' Date_Or_Null, and Date and LastDate go through CDate and S_Date. Check_Connection
            ' reads this table's SP-false rows to set the date range.
            Case "Stock_F"
                'Stock_F
                Data_UpDate("Stock_F", "[NumRec] = " & NumQ & ", " & _
                             "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[NumB] = " & tDS.Tables(S).Rows(Y)("NumB").ToString & ", " & _
                             "[NumInv] = '" & tDS.Tables(S).Rows(Y)("NumInv").ToString.Replace("'", "''") & "', " & _
                             "[NumOrder] = '" & tDS.Tables(S).Rows(Y)("NumOrder").ToString.Replace("'", "''") & "', " & _
                             "[CodeInv] = " & tDS.Tables(S).Rows(Y)("CodeInv").ToString & ", " & _
                             "[NoInv] = '" & tDS.Tables(S).Rows(Y)("NoInv").ToString.Replace("'", "''") & "', " & _
                             "[NoInvE] = '" & To_English(tDS.Tables(S).Rows(Y)("NoInv").ToString).Replace("'", "''") & "', " & _
                             "[Total] = " & tDS.Tables(S).Rows(Y)("Total").ToString & ", " & _
                             "[SolNet] = " & tDS.Tables(S).Rows(Y)("SolNet").ToString & ", " & _
                             "[SolH] = " & tDS.Tables(S).Rows(Y)("SolH").ToString & ", " & _
                             "[SolOther] = " & tDS.Tables(S).Rows(Y)("SolOther").ToString & ", " & _
                             "[SolD] = " & tDS.Tables(S).Rows(Y)("SolD").ToString & ", " & _
                             "[SolPay] = " & tDS.Tables(S).Rows(Y)("SolPay").ToString & ", " & _
                             "[SolRet] = " & tDS.Tables(S).Rows(Y)("SolRet").ToString & ", " & _
                             "[MVAT] = " & tDS.Tables(S).Rows(Y)("MVAT").ToString & ", " & _
                             "[Discount] = " & tDS.Tables(S).Rows(Y)("Discount").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString.Replace("'", "''") & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString.Replace("'", "''") & "', " & _
                             "[SolM] = " & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "[NumCode] = " & tDS.Tables(S).Rows(Y)("NumCode").ToString & ", " & _
                             "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString.Replace("'", "''") & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString.Replace("'", "''") & "', " & _
                             "[NCustomer] = " & tDS.Tables(S).Rows(Y)("NCustomer").ToString & ", " & _
                             "[CCode] = '" & tDS.Tables(S).Rows(Y)("CCode").ToString.Replace("'", "''") & "', " & _
                             "[Customer] = '" & tDS.Tables(S).Rows(Y)("Customer").ToString.Replace("'", "''") & "', " & _
                             "[TSale] = '" & tDS.Tables(S).Rows(Y)("TSale").ToString.Replace("'", "''") & "', " & _
                             "[TSaleE] = '" & To_English(tDS.Tables(S).Rows(Y)("TSale").ToString).Replace("'", "''") & "', " & _
                             "[TPay] = '" & tDS.Tables(S).Rows(Y)("TPay").ToString.Replace("'", "''") & "', " & _
                             "[TPayE] = '" & To_English(tDS.Tables(S).Rows(Y)("TPay").ToString).Replace("'", "''") & "', " & _
                             "[PayTime] = " & tDS.Tables(S).Rows(Y)("PayTime").ToString & ", " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString.Replace("'", "''") & "', " & _
                             "[SalesMan] = '" & tDS.Tables(S).Rows(Y)("SalesMan").ToString.Replace("'", "''") & "', " & _
                             "[Audit] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Audit").ToString) & ", " & _
                             "[SP] = " & Change_To_String(tDS.Tables(S).Rows(Y)("SP").ToString) & ", " & _
                             "[Send] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Send").ToString) & ", " & _
                             "[SSend] = '" & tDS.Tables(S).Rows(Y)("SSend").ToString.Replace("'", "''") & "', " & _
                             "[SSendE] = '" & tDS.Tables(S).Rows(Y)("SSendE").ToString.Replace("'", "''") & "', " & _
                             "[Pay] = '" & tDS.Tables(S).Rows(Y)("Pay").ToString.Replace("'", "''") & "', " & _
                             "[PayE] = '" & tDS.Tables(S).Rows(Y)("PayE").ToString.Replace("'", "''") & "', " & _
                             "[Payment] = " & tDS.Tables(S).Rows(Y)("Payment").ToString & ", " & _
                             "[CPay] = " & tDS.Tables(S).Rows(Y)("CPay").ToString & ", " & _
                             "[FPay] = " & Date_Or_Null(tDS.Tables(S).Rows(Y)("FPay").ToString) & ", " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString.Replace("'", "''") & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' A Stock_G line's NumCode is not copied. It is looked up by Code in the target's own
            ' Stock_A, so it points at the matching item record there.
            Case "Stock_G"
                'Stock_G
                Dim I As Integer = 0
                ' Quotes in Code are doubled so the lookup literal stays intact.
                Read_To_DataSet("SELECT [Number] FROM [Stock_A] Where [Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString.Replace("'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then I = DS.Tables("Stock_A").Rows(0)("Number").ToString
                ' The lookup table is emptied so that Rows(0) in the next Stock_G lookup can only
                ' come from that lookup.
                DS.Tables("Stock_A").Clear()
                Data_Insert("Stock_G", "[Number], [Num], [Stock], [SGroup], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Num").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Stock").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("SGroup").ToString.Replace("'", "''") & "', " & _
                             "" & I & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Code").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Name").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Serial").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("BarCode").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Note").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Mensure").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Color").ToString.Replace("'", "''") & "', " & _
                             "'" & Format(CDate(tDS.Tables(S).Rows(Y)("Date1").ToString), S_Date) & "', " & _
                             "'" & Format(CDate(tDS.Tables(S).Rows(Y)("Date2").ToString), S_Date) & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("Type").ToString.Replace("'", "''") & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("TypeE").ToString.Replace("'", "''") & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("Discount").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("VAT").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Qty").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("UPrice").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("Total").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("TVAT").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("SolRet").ToString & ", " & _
                             "" & Change_To_String(tDS.Tables(S).Rows(Y)("Gather").ToString))
            ' Stock_I lines are inserted under NumRec, with Num, SDesc, Amount and Note copied as
            ' they stand.
            Case "Stock_I"
                'Stock_I
                Data_Insert("Stock_I", "[Number], [Num], [SDesc], [Amount], [Note]", NumRec & ", " & _
                            "" & tDS.Tables(S).Rows(Y)("Num").ToString & ", " & _
                            "'" & tDS.Tables(S).Rows(Y)("SDesc").ToString & "', " & _
                            "" & tDS.Tables(S).Rows(Y)("Amount").ToString & ", " & _
                            "'" & tDS.Tables(S).Rows(Y)("Note").ToString & "'")
            ' Stock_J stores NumRec in NumInv rather than Number. Its 8 columns and 8 values must
            ' stay in the same order.
            Case "Stock_J"
                'Stock_J
                Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", NumRec & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NumDoc").ToString & ", " & _
                             "" & tDS.Tables(S).Rows(Y)("NumCode").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "'" & tDS.Tables(S).Rows(Y)("CCode").ToString & "', " & _
                             "'" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "" & tDS.Tables(S).Rows(Y)("Payment").ToString & ", " & _
                             "'" & tDS.Tables(S).Rows(Y)("Note").ToString & "'")
            ' Stock_L follows Stock_F's header layout with fewer columns. The NumRec column takes
            ' NumQ and NoInvE is derived from NoInv with To_English.
            Case "Stock_L"
                'Stock_L
                Data_UpDate("Stock_L", "[NumRec] = " & NumQ & ", " & _
                             "[Date] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("Date").ToString), S_Date) & "', " & _
                             "[NumB] = " & tDS.Tables(S).Rows(Y)("NumB").ToString & ", " & _
                             "[NumInv] = '" & tDS.Tables(S).Rows(Y)("NumInv").ToString & "', " & _
                             "[NoInv] = '" & tDS.Tables(S).Rows(Y)("NoInv").ToString & "', " & _
                             "[NoInvE] = '" & To_English(tDS.Tables(S).Rows(Y)("NoInv").ToString) & "', " & _
                             "[Total] = " & tDS.Tables(S).Rows(Y)("Total").ToString & ", " & _
                             "[SolNet] = " & tDS.Tables(S).Rows(Y)("SolNet").ToString & ", " & _
                             "[SolH] = " & tDS.Tables(S).Rows(Y)("SolH").ToString & ", " & _
                             "[SolD] = " & tDS.Tables(S).Rows(Y)("SolD").ToString & ", " & _
                             "[Discount] = " & tDS.Tables(S).Rows(Y)("Discount").ToString & ", " & _
                             "[Money] = '" & tDS.Tables(S).Rows(Y)("Money").ToString & "', " & _
                             "[RMoney] = '" & tDS.Tables(S).Rows(Y)("RMoney").ToString & "', " & _
                             "[SolM] = " & tDS.Tables(S).Rows(Y)("SolM").ToString & ", " & _
                             "[NumCode] = " & tDS.Tables(S).Rows(Y)("NumCode").ToString & ", " & _
                             "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "[NCustomer] = " & tDS.Tables(S).Rows(Y)("NCustomer").ToString & ", " & _
                             "[CCode] = '" & tDS.Tables(S).Rows(Y)("CCode").ToString & "', " & _
                             "[Customer] = '" & tDS.Tables(S).Rows(Y)("Customer").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[SalesMan] = '" & tDS.Tables(S).Rows(Y)("SalesMan").ToString & "', " & _
                             "[Audit] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Audit").ToString) & ", " & _
                             "[SP] = " & Change_To_String(tDS.Tables(S).Rows(Y)("SP").ToString) & ", " & _
                             "[Send] = " & Change_To_String(tDS.Tables(S).Rows(Y)("Send").ToString) & ", " & _
                             "[SSend] = '" & tDS.Tables(S).Rows(Y)("SSend").ToString & "', " & _
                             "[SSendE] = '" & tDS.Tables(S).Rows(Y)("SSendE").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Stock_M lines are inserted under NumRec, with 7 columns and 7 values in the same
            ' order.
            Case "Stock_M"
                'Stock_M
                Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", NumRec & ", " & _
                            "" & tDS.Tables(S).Rows(Y)("Num").ToString & ", " & _
                            "'" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                            "" & tDS.Tables(S).Rows(Y)("Qty").ToString & ", " & _
                            "" & tDS.Tables(S).Rows(Y)("UPrice").ToString & ", " & _
                            "" & tDS.Tables(S).Rows(Y)("Total").ToString & ", " & _
                            "'" & tDS.Tables(S).Rows(Y)("Note").ToString & "'")
            ' Stock_V copies Code, Name, Note, UserName and LastDate.
            Case "Stock_V"
                'Stock_V
                Data_UpDate("Stock_V", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Stock_W has the same five columns as Stock_V.
            Case "Stock_W"
                'Stock_W
                Data_UpDate("Stock_W", "[Code] = '" & tDS.Tables(S).Rows(Y)("Code").ToString & "', " & _
                             "[Name] = '" & tDS.Tables(S).Rows(Y)("Name").ToString & "', " & _
                             "[Note] = '" & tDS.Tables(S).Rows(Y)("Note").ToString & "', " & _
                             "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString & "', " & _
                             "[LastDate] = '" & Format(CDate(tDS.Tables(S).Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' The Emp_Users SET list is built in gStr from the 100 U flags.
            Case "Emp_Users"
                'Emp_Users
                gStr = ""
                ' U1 to U99 are each converted from text to Boolean and appended with a trailing
                ' comma.
                For N As Integer = 1 To 99
                    Dim B As Boolean = tDS.Tables(S).Rows(Y)("U" & N).ToString
                    gStr = gStr & "[U" & N & "] = " & Change_To_String(B) & ", "
                Next
                ' U100 is appended on its own so the list ends without a trailing comma. That
                ' gives 100 flags, the same count S_Save writes from ChkEmpList.
                Dim B1 As Boolean = tDS.Tables(S).Rows(Y)("U100").ToString
                ' The whole list is written in a single update.
                Data_UpDate("Emp_Users", gStr & "[U100] = " & Change_To_String(B1), " Where [Number] = " & NumRec)
            ' In Users, Code and U1–U169 are yes/no columns, while UserName and PassWord have
            ' their quotes doubled.
            Case "Users"
                'Users
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' For SQL Server, Code and all 169 flags are gathered into one string and
                    ' written once by the update after End If.
                    Dim B As Boolean = tDS.Tables(S).Rows(Y)("Code").ToString
                    gStr = "[Code] = " & Change_To_String(B) & ", "
                    For N As Integer = 1 To 169
                        B = tDS.Tables(S).Rows(Y)("U" & N).ToString
                        gStr = gStr & "[U" & N & "] = " & Change_To_String(B) & ", "
                    Next
                Else
                    ' The other types are written in two updates, split at 84/85 as in S_Save. The
                    ' first carries Code, U1–U84, UserName and PassWord.
                    Dim B As Boolean = tDS.Tables(S).Rows(Y)("Code").ToString
                    gStr = "[Code] = " & Change_To_String(B) & ", "
                    For N As Integer = 1 To 84
                        B = tDS.Tables(S).Rows(Y)("U" & N).ToString
                        gStr = gStr & "[U" & N & "] = " & Change_To_String(B) & ", "
                    Next
                    ' This writes the first half now, before gStr is rebuilt.
                    Data_UpDate("Users", gStr & "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString.Replace("'", "''") & "', " & _
                                 "[PassWord] = '" & tDS.Tables(S).Rows(Y)("PassWord").ToString.Replace("'", "''") & "'", " Where [Number] = " & NumRec)
                    ' gStr restarts with Code so the second update is a complete SET list of its
                    ' own.
                    Dim B1 As Boolean = tDS.Tables(S).Rows(Y)("Code").ToString
                    gStr = "[Code] = " & Change_To_String(B1) & ", "
                    ' U85 to U169 make up the second half.
                    For N As Integer = 85 To 169
                        B1 = tDS.Tables(S).Rows(Y)("U" & N).ToString
                        gStr = gStr & "[U" & N & "] = " & Change_To_String(B1) & ", "
                    Next
                End If
                ' For SQL Server this writes everything; for the other types it writes the second
                ' half. Both halves repeat UserName and PassWord.
                Data_UpDate("Users", gStr & "[UserName] = '" & tDS.Tables(S).Rows(Y)("UserName").ToString.Replace("'", "''") & "', " & _
                             "[PassWord] = '" & tDS.Tables(S).Rows(Y)("PassWord").ToString.Replace("'", "''") & "'", " Where [Number] = " & NumRec)
        End Select
        ' Import_Err keeps only the first error text across calls. Once it is set, errors from
        ' later rows and tables are not recorded.
        If Err.Number <> 0 And Import_Err = "" Then Import_Err = Err.Description

    End Sub

End Class
