Imports System.Data.SqlClient
Imports System.IO.File
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared

Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one source row into the target database. S names the table, Y is the row index within
    ''' that table in tDS, and NumRec is the key on the target side. Most cases rewrite an existing
    ''' row through Data_UpDate, with a Where clause on [Number] = NumRec. The line cases ACC_E,
    ''' Emp_C, Stock_C, Stock_D, Stock_G, Stock_I, Stock_J and Stock_M call Data_Insert instead and
    ''' put NumRec into the first listed column, [Number] or [NumInv]. In an insert case, a new
    ''' column must go into the column list and the value list at the same position.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' With Resume Next, a statement that throws is skipped and execution carries on with the
        ' next one. Each case is a single Data_UpDate or Data_Insert call whose arguments are
        ' built inline. So any conversion that throws while they are built, such as CDate on an
        ' empty LastDate, drops that whole call for this row. The failure is then reported only
        ' through the Err check at the end of the method.
        On Error Resume Next
        ' Holds one flag at a time for the Constants, Emp_Users and Users cases. Assigning a
        ' column's ToString text to this Boolean converts text such as "True" or "False" before
        ' Change_To_String renders it for the SQL.
        Dim ChBox As Boolean
        ' Target-side Stock_A number found for a Stock_G item. It is used only by that case.
        Dim NumStoc As Integer
        ' S must match one of the table names below. Any other name falls through every case,
        ' writes nothing and raises no error, so Import_Err is left unchanged.
        Select Case S

            ' In this case every quoted text column has its single quotes doubled before it is
            ' placed between quotes. A value such as it's is sent as 'it''s' and cannot end the
            ' literal early.
            Case "ACC_A"
                ' Mos, Sol, Discount and PayPer are written without quotes, so their source text
                ' must already be a number the target accepts. Date and LastDate are parsed with
                ' CDate and rendered again with the S_Date pattern, so the target receives one
                ' date layout whatever text the source held. NoName, Gift and SP keep their source
                ' flags through Change_To_String, while Tools is set to True on every imported
                ' row.
                Data_UpDate("ACC_A" _
                            , "[Code] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Code").ToString.Replace("'", "''") & "'" _
                             & ", [Name] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Name").ToString.Replace("'", "''") & "'" _
                            & ", [CodeR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("CodeR").ToString.Replace("'", "''") & "'" _
                            & ", [NameR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameR").ToString.Replace("'", "''") & "'" _
                            & ", [Mos] = " & tDS.Tables("ACC_A").Rows(Y).Item("Mos").ToString & "" _
                            & ", [NoName] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("NoName").ToString) & "" _
                            & ", [SNoName] = '" & tDS.Tables("ACC_A").Rows(Y).Item("SNoName").ToString.Replace("'", "''") & "'" _
                            & ", [SNoNameE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("SNoNameE").ToString.Replace("'", "''") & "'" _
                            & ", [NameKh] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameKh").ToString.Replace("'", "''") & "'" _
                             & ", [NameKhE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameKhE").ToString.Replace("'", "''") & "'" _
                            & ", [Sol] = " & tDS.Tables("ACC_A").Rows(Y).Item("Sol").ToString & "" _
                            & ", [Money] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Money").ToString.Replace("'", "''") & "'" _
                            & ", [RMoney] = '" & tDS.Tables("ACC_A").Rows(Y).Item("RMoney").ToString.Replace("'", "''") & "'" _
                            & ", [Kind] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Kind").ToString.Replace("'", "''") & "'" _
                            & ", [KindE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("KindE").ToString.Replace("'", "''") & "'" _
                            & ", [KindR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("KindR").ToString.Replace("'", "''") & "'" _
                            & ", [Date] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [Note] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Note").ToString.Replace("'", "''") & "'" _
                            & ", [Nationality] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Nationality").ToString.Replace("'", "''") & "'" _
                            & ", [Phone1] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone1").ToString.Replace("'", "''") & "'" _
                            & ", [Phone2] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone2").ToString.Replace("'", "''") & "'" _
                            & ", [Phone3] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone3").ToString.Replace("'", "''") & "'" _
                            & ", [Fax] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Fax").ToString.Replace("'", "''") & "'" _
                            & ", [Identity] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Identity").ToString.Replace("'", "''") & "'" _
                            & ", [EMail] = '" & tDS.Tables("ACC_A").Rows(Y).Item("EMail").ToString.Replace("'", "''") & "'" _
                            & ", [Web] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Web").ToString.Replace("'", "''") & "'" _
                            & ", [Addr1] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr1").ToString.Replace("'", "''") & "'" _
                            & ", [Addr2] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr2").ToString.Replace("'", "''") & "'" _
                            & ", [Addr3] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr3").ToString.Replace("'", "''") & "'" _
                            & ", [Addr4] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr4").ToString.Replace("'", "''") & "'" _
                            & ", [Addr5] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr5").ToString.Replace("'", "''") & "'" _
                            & ", [Addr6] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr6").ToString.Replace("'", "''") & "'" _
                            & ", [TSale] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TSale").ToString.Replace("'", "''") & "'" _
                            & ", [TSaleE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TSaleE").ToString.Replace("'", "''") & "'" _
                            & ", [Discount] = " & tDS.Tables("ACC_A").Rows(Y).Item("Discount").ToString & "" _
                            & ", [Gift] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("Gift").ToString) & "" _
                            & ", [TPay] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TPay").ToString.Replace("'", "''") & "'" _
                            & ", [TPayE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TPayE").ToString.Replace("'", "''") & "'" _
                             & ", [Day] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Day").ToString.Replace("'", "''") & "'" _
                            & ", [PayPer] = " & tDS.Tables("ACC_A").Rows(Y).Item("PayPer").ToString & "" _
                            & ", [SP] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("SP").ToString) & "" _
                            & ", [Tools] = " & Change_To_String(True) & "" _
                            & ", [UserName] = '" & tDS.Tables("ACC_A").Rows(Y).Item("UserName").ToString.Replace("'", "''") & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            ' Copies the account row as it stands, except for SP. SP is set to True for every
            ' imported row instead of taking the source flag, the same as Stock_A.
            Case "ACC_B"
                ' FRased, Mos and Allow are unquoted, so their source text must be a valid number.
                ' NoName is the only source flag passed through Change_To_String. LastDate is the
                ' only date and is rendered again with S_Date. The other columns are plain text
                ' placed between single quotes.
                Data_UpDate("ACC_B" _
                            , "[Code] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Code").ToString & "'" _
                             & ", [Name] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Name").ToString & "'" _
                            & ", [CodeR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("CodeR").ToString & "'" _
                             & ", [NameR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("NameR").ToString & "'" _
                             & ", [Mos] = " & tDS.Tables("ACC_B").Rows(Y).Item("Mos").ToString & "" _
                             & ", [NoName] = " & Change_To_String(tDS.Tables("ACC_B").Rows(Y).Item("NoName").ToString) & "" _
                             & ", [SNoName] = '" & tDS.Tables("ACC_B").Rows(Y).Item("SNoName").ToString & "'" _
                             & ", [SNoNameE] = '" & tDS.Tables("ACC_B").Rows(Y).Item("SNoNameE").ToString & "'" _
                             & ", [FRased] = " & tDS.Tables("ACC_B").Rows(Y).Item("FRased").ToString & "" _
                             & ", [Money] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Money").ToString & "'" _
                            & ", [RMoney] = '" & tDS.Tables("ACC_B").Rows(Y).Item("RMoney").ToString & "'" _
                            & ", [KindR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("KindR").ToString & "'" _
                            & ", [Note] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Note").ToString & "'" _
                            & ", [Nationality] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Nationality").ToString & "'" _
                            & ", [Phone1] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone1").ToString & "'" _
                            & ", [Phone2] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone2").ToString & "'" _
                            & ", [Phone3] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone3").ToString & "'" _
                            & ", [Fax] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Fax").ToString & "'" _
                            & ", [Identity] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Identity").ToString & "'" _
                            & ", [Addr1] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr1").ToString & "'" _
                            & ", [Addr2] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr2").ToString & "'" _
                            & ", [Addr3] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr3").ToString & "'" _
                            & ", [Addr4] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr4").ToString & "'" _
                            & ", [Addr5] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr5").ToString & "'" _
                            & ", [Addr6] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr6").ToString & "'" _
                             & ", [Allow] = " & tDS.Tables("ACC_B").Rows(Y).Item("Allow").ToString & "" _
                            & ", [SP] = " & Change_To_String(True) & "" _
                            & ", [UserName] = '" & tDS.Tables("ACC_B").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_B").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                            , " Where [Number] = " & NumRec)

            ' NumInv is taken from the t_NumInv field, not from the source row. The caller must
            ' set that field before this case runs, or the row receives whatever value it held
            ' from the previous call.
            Case "ACC_D"
                ' NoInvE is rebuilt from the source NoInv through To_English rather than copied,
                ' so on the target it always follows NoInv. The NumRec column is written as quoted
                ' text, while NumB, Code, Maden, Daen, Betwen, SolM and NumCodeD are unquoted
                ' numbers. Abeer, SP, Audit and Send keep their source values.
                Data_UpDate("ACC_D" _
                            , "[Date] = '" & Format(CDate(tDS.Tables("ACC_D").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [NumB] = " & tDS.Tables("ACC_D").Rows(Y).Item("NumB").ToString & "" _
                             & ", [NumRec] = '" & tDS.Tables("ACC_D").Rows(Y).Item("NumRec").ToString & "'" _
                            & ", [NumInv] = " & t_NumInv & "" _
                            & ", [Code] = " & tDS.Tables("ACC_D").Rows(Y).Item("Code").ToString & "" _
                            & ", [NoInv] = '" & tDS.Tables("ACC_D").Rows(Y).Item("NoInv").ToString & "'" _
                            & ", [NoInvE] = '" & To_English(tDS.Tables("ACC_D").Rows(Y).Item("NoInv").ToString) & "'" _
                            & ", [Maden] = " & tDS.Tables("ACC_D").Rows(Y).Item("Maden").ToString & "" _
                            & ", [Daen] = " & tDS.Tables("ACC_D").Rows(Y).Item("Daen").ToString & "" _
                            & ", [Betwen] = " & tDS.Tables("ACC_D").Rows(Y).Item("Betwen").ToString & "" _
                            & ", [Money] = '" & tDS.Tables("ACC_D").Rows(Y).Item("Money").ToString & "'" _
                             & ", [RMoney] = '" & tDS.Tables("ACC_D").Rows(Y).Item("RMoney").ToString & "'" _
                            & ", [SolM] = " & tDS.Tables("ACC_D").Rows(Y).Item("SolM").ToString & "" _
                            & ", [NumCodeD] = " & tDS.Tables("ACC_D").Rows(Y).Item("NumCodeD").ToString & "" _
                            & ", [CodeD] = '" & tDS.Tables("ACC_D").Rows(Y).Item("CodeD").ToString & "'" _
                            & ", [NameD] = '" & tDS.Tables("ACC_D").Rows(Y).Item("NameD").ToString & "'" _
                            & ", [Note] = '" & tDS.Tables("ACC_D").Rows(Y).Item("Note").ToString & "'" _
                            & ", [Abeer] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y).Item("Abeer").ToString) & "" _
                            & ", [SP] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y).Item("SP").ToString) & "" _
                             & ", [Audit] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y).Item("Audit").ToString) & "" _
                            & ", [Send] = " & Change_To_String(tDS.Tables("ACC_D").Rows(Y).Item("Send").ToString) & "" _
                            & ", [SSend] = '" & tDS.Tables("ACC_D").Rows(Y).Item("SSend").ToString & "'" _
                            & ", [SSendE] = '" & tDS.Tables("ACC_D").Rows(Y).Item("SSendE").ToString & "'" _
                            & ", [UserName] = '" & tDS.Tables("ACC_D").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_D").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            ' Inserts a new row instead of updating one. NumRec fills [Number] in place of the
            ' source row's own Number, which is never read. Abeer is written as False for every
            ' imported row, whatever the source holds.
            Case "ACC_E" 'Accounting Untrasaction
                ' The value list follows the 21 columns named before it, in the same order.
                ' Number, Num, SolM, NumCode, Maden, Daen, Abeer, NumInv, NumDoc, Type and
                ' NCustomer go in unquoted, and the rest as quoted text. Date is the only value
                ' passed through CDate and S_Date.
                Data_Insert("ACC_E" _
                            , "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]" _
                            , "" & NumRec & ", " & tDS.Tables("ACC_E").Rows(Y).Item("Num").ToString & "" _
                            & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("Money").ToString & "'" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("RMoney").ToString & "'" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("SolM").ToString & "" _
                             & ", " & tDS.Tables("ACC_E").Rows(Y).Item("NumCode").ToString & "" _
                            & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("Code").ToString & "'" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("Name").ToString & "'" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("Maden").ToString & "" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("Daen").ToString & "" _
                            & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("Note").ToString & "'" _
                            & ", " & Change_To_String(False) & "" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("SNumInv").ToString & "'" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("NumInv").ToString & "" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("SNumDoc").ToString & "'" _
                             & ", " & tDS.Tables("ACC_E").Rows(Y).Item("NumDoc").ToString & "" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("Type").ToString & "" _
                            & ", " & tDS.Tables("ACC_E").Rows(Y).Item("NCustomer").ToString & "" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("CCode").ToString & "'" _
                             & ", '" & tDS.Tables("ACC_E").Rows(Y).Item("Customer").ToString & "'" _
                              & ", '" & Format(CDate(tDS.Tables("ACC_E").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                             )

            ' [NumRec] comes from the NumQ field, not from the source row, so the caller must set
            ' it first. Stock_F and Stock_L use NumQ the same way.
            Case "ACC_S"
                ' NumInv is written as quoted text here, while CodeInv, NumB, Total, NDoc, SolM,
                ' NumCode1 and NumCode2 are unquoted numbers. NoInvE is derived from NoInv through
                ' To_English, and Audit, SP and Send keep their source flags.
                Data_UpDate("ACC_S" _
                             , "[NumRec] = " & NumQ & "" _
                             & ", [Date] = '" & Format(CDate(tDS.Tables("ACC_S").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [NumB] = " & tDS.Tables("ACC_S").Rows(Y).Item("NumB").ToString & "" _
                            & ", [NumInv] = '" & tDS.Tables("ACC_S").Rows(Y).Item("NumInv").ToString & "'" _
                            & ", [CodeInv] = " & tDS.Tables("ACC_S").Rows(Y).Item("CodeInv").ToString & "" _
                            & ", [NoInv] = '" & tDS.Tables("ACC_S").Rows(Y).Item("NoInv").ToString & "'" _
                             & ", [NoInvE] = '" & To_English(tDS.Tables("ACC_S").Rows(Y).Item("NoInv").ToString) & "'" _
                             & ", [Total] = " & tDS.Tables("ACC_S").Rows(Y).Item("Total").ToString & "" _
                            & ", [NDoc] = " & tDS.Tables("ACC_S").Rows(Y).Item("NDoc").ToString & "" _
                            & ", [Money] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Money").ToString & "'" _
                            & ", [RMoney] = '" & tDS.Tables("ACC_S").Rows(Y).Item("RMoney").ToString & "'" _
                            & ", [SolM] = " & tDS.Tables("ACC_S").Rows(Y).Item("SolM").ToString & "" _
                            & ", [NumCode1] = " & tDS.Tables("ACC_S").Rows(Y).Item("NumCode1").ToString & "" _
                            & ", [Code1] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Code1").ToString & "'" _
                            & ", [Name1] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Name1").ToString & "'" _
                            & ", [NumCode2] = " & tDS.Tables("ACC_S").Rows(Y).Item("NumCode2").ToString & "" _
                            & ", [Code2] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Code2").ToString & "'" _
                            & ", [Name2] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Name2").ToString & "'" _
                            & ", [Note] = '" & tDS.Tables("ACC_S").Rows(Y).Item("Note").ToString & "'" _
                             & ", [Audit] = " & Change_To_String(tDS.Tables("ACC_S").Rows(Y).Item("Audit").ToString) & "" _
                            & ", [SP] = " & Change_To_String(tDS.Tables("ACC_S").Rows(Y).Item("SP").ToString) & "" _
                            & ", [Send] = " & Change_To_String(tDS.Tables("ACC_S").Rows(Y).Item("Send").ToString) & "" _
                            & ", [SSend] = '" & tDS.Tables("ACC_S").Rows(Y).Item("SSend").ToString & "'" _
                            & ", [SSendE] = '" & tDS.Tables("ACC_S").Rows(Y).Item("SSendE").ToString & "'" _
                            & ", [UserName] = '" & tDS.Tables("ACC_S").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_S").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "ACC_X" 'GL2
                ' Only Note, UserName and LastDate are sent, so every other column of the target
                ' row keeps its current value.
                Data_UpDate("ACC_X" _
                             , "[Note] = '" & tDS.Tables("ACC_X").Rows(Y).Item("Note").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("ACC_X").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_X").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "ACC_Y" 'GL1
                ' Refreshes the Money, RMoney and PMoney text columns and the unquoted SolM, SolN
                ' and SolO values, plus UserName and LastDate. Nothing else on the row changes.
                Data_UpDate("ACC_Y" _
                            , "[Money] = '" & tDS.Tables("ACC_Y").Rows(Y).Item("Money").ToString & "'" _
                            & ", [RMoney] = '" & tDS.Tables("ACC_Y").Rows(Y).Item("RMoney").ToString & "'" _
                             & ", [PMoney] = '" & tDS.Tables("ACC_Y").Rows(Y).Item("PMoney").ToString & "'" _
                            & ", [SolM] = " & tDS.Tables("ACC_Y").Rows(Y).Item("SolM").ToString & "" _
                            & ", [SolN] = " & tDS.Tables("ACC_Y").Rows(Y).Item("SolN").ToString & "" _
                            & ", [SolO] = " & tDS.Tables("ACC_Y").Rows(Y).Item("SolO").ToString & "" _
                            & ", [UserName] = '" & tDS.Tables("ACC_Y").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_Y").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "ACC_Z" 'GL2
                ' Only Ras, UserName and LastDate are rewritten on the row whose Number is NumRec.
                Data_UpDate("ACC_Z" _
                             , "[Ras] = '" & tDS.Tables("ACC_Z").Rows(Y).Item("Ras").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("ACC_Z").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("ACC_Z").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Constants"
                ' gStr is a shared field, not a local variable. Resetting it here keeps text left
                ' by an earlier Constants, Emp_Users or Users call out of this statement.
                gStr = ""
                ' Check0 through Check39 give 40 flag assignments. Each is followed by a comma and
                ' a space because more assignments are always appended after the loop.
                For i = 0 To 39
                    ChBox = tDS.Tables("Constants").Rows(Y).Item("Check" & i).ToString
                    gStr = gStr & "[Check" & i & "] = " & Change_To_String(ChBox) & ", "
                Next
                ' Each pass adds three assignments for the same index, so indices 1 to 14 give 42.
                ' With the 40 flags, that makes 82 before the fixed tail below.
                For i = 1 To 14
                    ' Code and Name are quoted text and NumCode is unquoted. Column names are
                    ' built by appending the index, so Code7 is read from the source and written
                    ' to the target under the same name.
                    gStr = gStr _
                         & "[Code" & i & "] = '" & tDS.Tables("Constants").Rows(Y).Item("Code" & i).ToString & "', " _
                         & "[Name" & i & "] = '" & tDS.Tables("Constants").Rows(Y).Item("Name" & i).ToString & "', " _
                         & "[NumCode" & i & "] = " & tDS.Tables("Constants").Rows(Y).Item("NumCode" & i).ToString & ", "
                Next
                ' The fixed tail adds 12 more assignments and ends with UserName without a
                ' trailing comma, so the clause closes cleanly: 40 + 42 + 12 = 94 columns in one
                ' statement. LastDate is not sent for this table.
                Data_UpDate("Constants" _
                             , "" & gStr _
                             & "[SGroup] = '" & tDS.Tables("Constants").Rows(Y).Item("SGroup").ToString & "', " _
                             & "[Stock] = '" & tDS.Tables("Constants").Rows(Y).Item("Stock").ToString & "', " _
                             & "[Kind] = '" & tDS.Tables("Constants").Rows(Y).Item("Kind").ToString & "', " _
                             & "[Money] = '" & tDS.Tables("Constants").Rows(Y).Item("Money").ToString & "', " _
                             & "[SalePrice] = '" & tDS.Tables("Constants").Rows(Y).Item("SalePrice").ToString & "', " _
                             & "[SalePriceE] = '" & tDS.Tables("Constants").Rows(Y).Item("SalePriceE").ToString & "', " _
                             & "[PurPrice] = '" & tDS.Tables("Constants").Rows(Y).Item("PurPrice").ToString & "', " _
                             & "[PurPriceE] = '" & tDS.Tables("Constants").Rows(Y).Item("PurPriceE").ToString & "', " _
                             & "[Title1] = '" & tDS.Tables("Constants").Rows(Y).Item("Title1").ToString & "', " _
                             & "[Title2] = '" & tDS.Tables("Constants").Rows(Y).Item("Title2").ToString & "', " _
                             & "[Title3] = '" & tDS.Tables("Constants").Rows(Y).Item("Title3").ToString & "', " _
                             & "[UserName] = '" & tDS.Tables("Constants").Rows(Y).Item("UserName").ToString & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Emp_A"
                ' Hour1, Hour2, Hours, Hours1 and Hours2 go in as quoted text, while Times, Times1
                ' and Times2 are unquoted numbers, so a time value reaches the target exactly as
                ' the source rendered it. Date and LastDate are the only values formatted with
                ' S_Date, and Audit is the only flag.
                Data_UpDate("Emp_A" _
                            , "[Date] = '" & Format(CDate(tDS.Tables("Emp_A").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [Hour1] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Hour1").ToString & "'" _
                            & ", [Hour2] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Hour2").ToString & "'" _
                            & ", [Times] = " & tDS.Tables("Emp_A").Rows(Y).Item("Times").ToString & "" _
                            & ", [Hours] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Hours").ToString & "'" _
                            & ", [Times1] = " & tDS.Tables("Emp_A").Rows(Y).Item("Times1").ToString & "" _
                            & ", [Hours1] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Hours1").ToString & "'" _
                            & ", [Times2] = " & tDS.Tables("Emp_A").Rows(Y).Item("Times2").ToString & "" _
                            & ", [Hours2] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Hours2").ToString & "'" _
                            & ", [Shift] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Shift").ToString & "'" _
                             & ", [NCustomer] = " & tDS.Tables("Emp_A").Rows(Y).Item("NCustomer").ToString & "" _
                             & ", [CCode] = '" & tDS.Tables("Emp_A").Rows(Y).Item("CCode").ToString & "'" _
                             & ", [Customer] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Customer").ToString & "'" _
                             & ", [Note] = '" & tDS.Tables("Emp_A").Rows(Y).Item("Note").ToString & "'" _
                             & ", [Audit] = " & Change_To_String(tDS.Tables("Emp_A").Rows(Y).Item("Audit").ToString) & "" _
                            & ", [UserName] = '" & tDS.Tables("Emp_A").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Emp_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            ' NumRec1 and NumRec2 come from the NumQ and NumQ1 fields instead of the source row,
            ' so the caller must set both before this case runs.
            Case "Emp_B"
                ' SQty, SMonth, SWeek, SYear, SSum, SPaid and the three NumCode columns are
                ' unquoted, and the Code and Name columns are quoted. Date and LastDate are
                ' rendered with S_Date.
                Data_UpDate("Emp_B" _
                            , "[Date] = '" & Format(CDate(tDS.Tables("Emp_B").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [NumRec1] = " & NumQ & "" _
                            & ", [NumRec2] = " & NumQ1 & "" _
                             & ", [NoInv] = '" & tDS.Tables("Emp_B").Rows(Y).Item("NoInv").ToString & "'" _
                             & ", [SQty] = " & tDS.Tables("Emp_B").Rows(Y).Item("SQty").ToString & "" _
                             & ", [SMonth] = " & tDS.Tables("Emp_B").Rows(Y).Item("SMonth").ToString & "" _
                             & ", [SWeek] = " & tDS.Tables("Emp_B").Rows(Y).Item("SWeek").ToString & "" _
                            & ", [SYear] = " & tDS.Tables("Emp_B").Rows(Y).Item("SYear").ToString & "" _
                             & ", [SSum] = " & tDS.Tables("Emp_B").Rows(Y).Item("SSum").ToString & "" _
                             & ", [SPaid] = " & (tDS.Tables("Emp_B").Rows(Y).Item("SPaid")).ToString & "" _
                             & ", [NumCode1] = " & tDS.Tables("Emp_B").Rows(Y).Item("NumCode1").ToString & "" _
                             & ", [Code1] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Code1").ToString & "'" _
                             & ", [Name1] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Name1").ToString & "'" _
                             & ", [NumCode2] = " & (tDS.Tables("Emp_B").Rows(Y).Item("NumCode2")).ToString & "" _
                             & ", [Code2] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Code2").ToString & "'" _
                             & ", [Name2] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Name2").ToString & "'" _
                            & ", [NumCode3] = " & tDS.Tables("Emp_B").Rows(Y).Item("NumCode3").ToString & "" _
                             & ", [Code3] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Code3").ToString & "'" _
                             & ", [Name3] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Name3").ToString & "'" _
                             & ", [Note] = '" & tDS.Tables("Emp_B").Rows(Y).Item("Note").ToString & "'" _
                            & ", [UserName] = '" & tDS.Tables("Emp_B").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Emp_B").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)


            Case "Emp_C"
                ' Adds a new row with NumRec in [Number], and the values built below follow the 16
                ' listed columns in order. Money, RMoney, CCode, Customer and Note are quoted
                ' text. The rest are unquoted, so SRate, SHour, SPaid, Wages, Extra, Rased1 and
                ' Rased2 need numeric source text.
                Data_Insert("Emp_C" _
                            , "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]" _
                            , "" & NumRec & ", " & tDS.Tables("Emp_C").Rows(Y).Item("NumP").ToString & "" _
                            & ", '" & tDS.Tables("Emp_C").Rows(Y).Item("Money").ToString & "'" _
                             & ", '" & tDS.Tables("Emp_C").Rows(Y).Item("RMoney").ToString & "'" _
                            & ", " & tDS.Tables("Emp_C").Rows(Y).Item("SolM").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("NCustomer").ToString & "" _
                            & ", '" & tDS.Tables("Emp_C").Rows(Y).Item("CCode").ToString & "'" _
                             & ", '" & tDS.Tables("Emp_C").Rows(Y).Item("Customer").ToString & "'" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("SRate").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("SHour").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("SPaid").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("Wages").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("Extra").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("Rased1").ToString & "" _
                             & ", " & tDS.Tables("Emp_C").Rows(Y).Item("Rased2").ToString & "" _
                            & ", '" & tDS.Tables("Emp_C").Rows(Y).Item("Note").ToString & "'" _
                             )

            Case "Emp_S"
                ' Times, Rate1 and Rate2 are unquoted numbers, while Shift, Hour1, Hour2 and Hours
                ' stay as quoted text. Only LastDate goes through CDate and S_Date.
                Data_UpDate("Emp_S" _
                            , "[Shift] = '" & tDS.Tables("Emp_S").Rows(Y).Item("Shift").ToString & "'" _
                             & ", [Hour1] = '" & tDS.Tables("Emp_S").Rows(Y).Item("Hour1").ToString & "'" _
                             & ", [Hour2] = '" & tDS.Tables("Emp_S").Rows(Y).Item("Hour2").ToString & "'" _
                             & ", [Times] = " & tDS.Tables("Emp_S").Rows(Y).Item("Times").ToString & "" _
                             & ", [Hours] = '" & tDS.Tables("Emp_S").Rows(Y).Item("Hours").ToString & "'" _
                             & ", [Rate1] = " & tDS.Tables("Emp_S").Rows(Y).Item("Rate1").ToString & "" _
                             & ", [Rate2] = " & tDS.Tables("Emp_S").Rows(Y).Item("Rate2").ToString & "" _
                            & ", [Note] = '" & tDS.Tables("Emp_S").Rows(Y).Item("Note").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("Emp_S").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Emp_S").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            ' The eight date columns go through Date_Or_Null and are placed without surrounding
            ' quotes, so the text that helper returns goes into the SQL as it is. LastDate, in
            ' contrast, is always quoted and formatted with S_Date.
            Case "Employee" 'employee
                ' Mos and Salary pass through Val, so a leading number is kept and text that is
                ' not a number becomes 0. Val of "1500.5" gives 1500.5, and Val of "" gives 0, so
                ' a blank source value still yields a valid unquoted number.
                Data_UpDate("Employee" _
                            , "[Mos] = " & Val(tDS.Tables("Employee").Rows(Y).Item("Mos").ToString) & "" _
                            & ", [Code] = '" & tDS.Tables("Employee").Rows(Y).Item("Code").ToString & "'" _
                            & ", [NameA] = '" & tDS.Tables("Employee").Rows(Y).Item("NameA").ToString & "'" _
                            & ", [NameE] = '" & tDS.Tables("Employee").Rows(Y).Item("NameE").ToString & "'" _
                            & ", [Salary] = " & Val(tDS.Tables("Employee").Rows(Y).Item("Salary").ToString) & "" _
                            & ", [JobType] = '" & tDS.Tables("Employee").Rows(Y).Item("JobType").ToString & "'" _
                            & ", [Nationality] = '" & tDS.Tables("Employee").Rows(Y).Item("Nationality").ToString & "'" _
                            & ", [PassportNo] = '" & tDS.Tables("Employee").Rows(Y).Item("PassportNo").ToString & "'" _
                            & ", [IDNumber] = '" & tDS.Tables("Employee").Rows(Y).Item("IDNumber").ToString & "'" _
                            & ", [ResidentFileNo] = '" & tDS.Tables("Employee").Rows(Y).Item("ResidentFileNo").ToString & "'" _
                            & ", [JoiningDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("JoiningDate").ToString) & "" _
                            & ", [LeavingDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("LeavingDate").ToString) & "" _
                            & ", [PassportIssueDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("PassportIssueDate").ToString) & "" _
                            & ", [PassportExpiryDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("PassportExpiryDate").ToString) & "" _
                            & ", [ResidentIssueDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("ResidentIssueDate").ToString) & "" _
                            & ", [ResidentExpiryDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("ResidentExpiryDate").ToString) & "" _
                            & ", [IDIssueDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("IDIssueDate").ToString) & "" _
                            & ", [IDExpiryDate] = " & Date_Or_Null(tDS.Tables("Employee").Rows(Y).Item("IDExpiryDate").ToString) & "" _
                             & ", [Notes] = '" & tDS.Tables("Employee").Rows(Y).Item("Notes").ToString & "'" _
                             & ", [Text01] = '" & tDS.Tables("Employee").Rows(Y).Item("Text01").ToString & "'" _
                            & ", [Text02] = '" & tDS.Tables("Employee").Rows(Y).Item("Text02").ToString & "'" _
                             & ", [Text03] = '" & tDS.Tables("Employee").Rows(Y).Item("Text03").ToString & "'" _
                             & ", [Text04] = '" & tDS.Tables("Employee").Rows(Y).Item("Text04").ToString & "'" _
                             & ", [Text05] = '" & tDS.Tables("Employee").Rows(Y).Item("Text05").ToString & "'" _
                             & ", [Text06] = '" & tDS.Tables("Employee").Rows(Y).Item("Text06").ToString & "'" _
                             & ", [Text07] = '" & tDS.Tables("Employee").Rows(Y).Item("Text07").ToString & "'" _
                             & ", [Text08] = '" & tDS.Tables("Employee").Rows(Y).Item("Text08").ToString & "'" _
                             & ", [Text09] = '" & tDS.Tables("Employee").Rows(Y).Item("Text09").ToString & "'" _
                             & ", [Text10] = '" & tDS.Tables("Employee").Rows(Y).Item("Text10").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("Employee").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Employee").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Others" 'Others
                ' Writes only the 20 text columns Text01 to Text20, so UserName and LastDate on
                ' the target row keep their old values.
                Data_UpDate("Others" _
                             , "[Text01] = '" & tDS.Tables("Others").Rows(Y).Item("Text01").ToString & "'" _
                             & ", [Text02] = '" & tDS.Tables("Others").Rows(Y).Item("Text02").ToString & "'" _
                             & ", [Text03] = '" & tDS.Tables("Others").Rows(Y).Item("Text03").ToString & "'" _
                             & ", [Text04] = '" & tDS.Tables("Others").Rows(Y).Item("Text04").ToString & "'" _
                             & ", [Text05] = '" & tDS.Tables("Others").Rows(Y).Item("Text05").ToString & "'" _
                             & ", [Text06] = '" & tDS.Tables("Others").Rows(Y).Item("Text06").ToString & "'" _
                             & ", [Text07] = '" & tDS.Tables("Others").Rows(Y).Item("Text07").ToString & "'" _
                             & ", [Text08] = '" & tDS.Tables("Others").Rows(Y).Item("Text08").ToString & "'" _
                             & ", [Text09] = '" & tDS.Tables("Others").Rows(Y).Item("Text09").ToString & "'" _
                             & ", [Text10] = '" & tDS.Tables("Others").Rows(Y).Item("Text10").ToString & "'" _
                             & ", [Text11] = '" & tDS.Tables("Others").Rows(Y).Item("Text11").ToString & "'" _
                             & ", [Text12] = '" & tDS.Tables("Others").Rows(Y).Item("Text12").ToString & "'" _
                            & ", [Text13] = '" & tDS.Tables("Others").Rows(Y).Item("Text13").ToString & "'" _
                             & ", [Text14] = '" & tDS.Tables("Others").Rows(Y).Item("Text14").ToString & "'" _
                             & ", [Text15] = '" & tDS.Tables("Others").Rows(Y).Item("Text15").ToString & "'" _
                             & ", [Text16] = '" & tDS.Tables("Others").Rows(Y).Item("Text16").ToString & "'" _
                             & ", [Text17] = '" & tDS.Tables("Others").Rows(Y).Item("Text17").ToString & "'" _
                             & ", [Text18] = '" & tDS.Tables("Others").Rows(Y).Item("Text18").ToString & "'" _
                             & ", [Text19] = '" & tDS.Tables("Others").Rows(Y).Item("Text19").ToString & "'" _
                             & ", [Text20] = '" & tDS.Tables("Others").Rows(Y).Item("Text20").ToString & "'" _
                             , " Where [Number] = " & NumRec)

            ' Palce is used as the column name on both sides, read from the source row and written
            ' under the same name, so changing it on one side alone would break the statement.
            Case "Phones" 'Phones
                ' Birthday, DateBegin and DateEnd are copied between quotes as their source text,
                ' not parsed with CDate, so their layout follows however the source rendered them.
                ' Only LastDate is converted to the S_Date pattern.
                Data_UpDate("Phones" _
                            , "[Code] = '" & tDS.Tables("Phones").Rows(Y).Item("Code").ToString & "'" _
                            & ", [FirstName] = '" & tDS.Tables("Phones").Rows(Y).Item("FirstName").ToString & "'" _
                            & ", [LastName] = '" & tDS.Tables("Phones").Rows(Y).Item("LastName").ToString & "'" _
                             & ", [Father] = '" & tDS.Tables("Phones").Rows(Y).Item("Father").ToString & "'" _
                             & ", [Mother] = '" & tDS.Tables("Phones").Rows(Y).Item("Mother").ToString & "'" _
                             & ", [Palce] = '" & tDS.Tables("Phones").Rows(Y).Item("Palce").ToString & "'" _
                             & ", [Birthday] = '" & tDS.Tables("Phones").Rows(Y).Item("Birthday").ToString & "'" _
                             & ", [DateBegin] = '" & tDS.Tables("Phones").Rows(Y).Item("DateBegin").ToString & "'" _
                             & ", [DateEnd] = '" & tDS.Tables("Phones").Rows(Y).Item("DateEnd").ToString & "'" _
                             & ", [Nationality] = '" & tDS.Tables("Phones").Rows(Y).Item("Nationality").ToString & "'" _
                             & ", [Phone1] = '" & tDS.Tables("Phones").Rows(Y).Item("Phone1").ToString & "'" _
                             & ", [Phone2] = '" & tDS.Tables("Phones").Rows(Y).Item("Phone2").ToString & "'" _
                             & ", [Phone3] = '" & tDS.Tables("Phones").Rows(Y).Item("Phone3").ToString & "'" _
                              & ", [Fax] = '" & tDS.Tables("Phones").Rows(Y).Item("Fax").ToString & "'" _
                             & ", [EMail] = '" & tDS.Tables("Phones").Rows(Y).Item("EMail").ToString & "'" _
                             & ", [Web] = '" & tDS.Tables("Phones").Rows(Y).Item("Web").ToString & "'" _
                             & ", [Addr1] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr1").ToString & "'" _
                             & ", [Addr2] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr2").ToString & "'" _
                             & ", [Addr3] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr3").ToString & "'" _
                             & ", [Addr4] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr4").ToString & "'" _
                             & ", [Addr5] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr5").ToString & "'" _
                             & ", [Addr6] = '" & tDS.Tables("Phones").Rows(Y).Item("Addr6").ToString & "'" _
                             & ", [Job] = '" & tDS.Tables("Phones").Rows(Y).Item("Job").ToString & "'" _
                            & ", [Mark] = '" & tDS.Tables("Phones").Rows(Y).Item("Mark").ToString & "'" _
                            & ", [ByName] = '" & tDS.Tables("Phones").Rows(Y).Item("ByName").ToString & "'" _
                            & ", [Note] = '" & tDS.Tables("Phones").Rows(Y).Item("Note").ToString & "'" _
                            & ", [UserName] = '" & tDS.Tables("Phones").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Phones").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            ' SP is set to True on every imported item rather than copied. Gather and DefType keep
            ' their source flags through Change_To_String, and NoTKE is derived from NoTK through
            ' To_English.
            Case "Stock_A" 'Stock 1
                ' Several columns are written unquoted, so each source value must render as a
                ' plain number: the Pur, Sale, LSale, OSale, WSale and ASale price columns, along
                ' with GNum, NumType, NumLow, NumHigh, NH, VAT, Gift, NumG, NumT and SolRet.
                Data_UpDate("Stock_A" _
                            , "[Code] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Code").ToString & "'" _
                            & ", [NameA] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NameA").ToString & "'" _
                            & ", [NameE] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NameE").ToString & "'" _
                            & ", [NoPec] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoPec").ToString & "'" _
                            & ", [NoPecE] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoPecE").ToString & "'" _
                            & ", [SGroup] = '" & tDS.Tables("Stock_A").Rows(Y).Item("SGroup").ToString & "'" _
                            & ", [Gather] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("Gather").ToString) & "" _
                             & ", [FileName] = '" & tDS.Tables("Stock_A").Rows(Y).Item("FileName").ToString & "'" _
                             & ", [GNum] = " & tDS.Tables("Stock_A").Rows(Y).Item("GNum").ToString & "" _
                             & ", [GCode] = '" & tDS.Tables("Stock_A").Rows(Y).Item("GCode").ToString & "'" _
                             & ", [Quality] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Quality").ToString & "'" _
                             & ", [Mensure] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Mensure").ToString & "'" _
                             & ", [Source] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Source").ToString & "'" _
                             & ", [Place] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Place").ToString & "'" _
                            & ", [Maker] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Maker").ToString & "'" _
                             & ", [Color] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Color").ToString & "'" _
                             & ", [Origin] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Origin").ToString & "'" _
                             & ", [Style] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Style").ToString & "'" _
                             & ", [Type1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Type1").ToString & "'" _
                             & ", [Type2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Type2").ToString & "'" _
                             & ", [Serial1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Serial1").ToString & "'" _
                             & ", [Serial2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Serial2").ToString & "'" _
                            & ", [NumType] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumType").ToString & "" _
                             & ", [DefType] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("DefType").ToString) & "" _
                            & ", [NumLow] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumLow").ToString & "" _
                            & ", [NumHigh] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumHigh").ToString & "" _
                            & ", [NH] = " & tDS.Tables("Stock_A").Rows(Y).Item("NH").ToString & "" _
                            & ", [VAT] = " & tDS.Tables("Stock_A").Rows(Y).Item("VAT").ToString & "" _
                             & ", [Gift] = " & tDS.Tables("Stock_A").Rows(Y).Item("Gift").ToString & "" _
                             & ", [NumG] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumG").ToString & "" _
                             & ", [CodeG] = '" & tDS.Tables("Stock_A").Rows(Y).Item("CodeG").ToString & "'" _
                             & ", [TypeG1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("TypeG1").ToString & "'" _
                             & ", [NumT] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumT").ToString & "" _
                             & ", [TypeG2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("TypeG2").ToString & "'" _
                             & ", [Money] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Money").ToString & "'" _
                             & ", [RMoney] = '" & tDS.Tables("Stock_A").Rows(Y).Item("RMoney").ToString & "'" _
                             & ", [NoTK] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString & "'" _
                             & ", [NoTKE] = '" & To_English(tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString) & "'" _
                            & ", [Pur06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur06").ToString & "" _
                            & ", [Pur16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur16").ToString & "" _
                            & ", [Sale01] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale01").ToString & "" _
                            & ", [Sale02] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale02").ToString & "" _
                            & ", [Sale03] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale03").ToString & "" _
                            & ", [Sale04] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale04").ToString & "" _
                            & ", [Sale05] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale05").ToString & "" _
                            & ", [Sale06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale06").ToString & "" _
                            & ", [Sale11] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale11").ToString & "" _
                            & ", [Sale12] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale12").ToString & "" _
                            & ", [Sale13] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale13").ToString & "" _
                            & ", [Sale14] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale14").ToString & "" _
                            & ", [Sale15] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale15").ToString & "" _
                             & ", [Sale16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale16").ToString & "" _
                             & ", [LSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale1").ToString & "" _
                             & ", [OSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale1").ToString & "" _
                            & ", [WSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale1").ToString & "" _
                            & ", [ASale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale1").ToString & "" _
                             & ", [LSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale2").ToString & "" _
                             & ", [OSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale2").ToString & "" _
                             & ", [WSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale2").ToString & "" _
                             & ", [ASale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale2").ToString & "" _
                             & ", [SolRet] = " & tDS.Tables("Stock_A").Rows(Y).Item("SolRet").ToString & "" _
                             & ", [Note] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Note").ToString & "'" _
                            & ", [SP] = " & Change_To_String(True) & "" _
                            & ", [UserName] = '" & tDS.Tables("Stock_A").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Stock_C" 'Stock 3
                ' Inserts one row with NumRec in [Number], following the order of the 11 listed
                ' columns. TPrice is sent as quoted text, while NumCode, Qty, UPrice and Total are
                ' unquoted numbers.
                Data_Insert("Stock_C" _
                            , "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]" _
                            , "" & NumRec & ", " & tDS.Tables("Stock_C").Rows(Y).Item("NumCode").ToString & "" _
                            & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Code").ToString & "'" _
                             & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Name").ToString & "'" _
                            & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Mensure").ToString & "'" _
                             & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Color").ToString & "'" _
                             & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Type").ToString & "'" _
                             & ", " & tDS.Tables("Stock_C").Rows(Y).Item("Qty").ToString & "" _
                             & ", '" & tDS.Tables("Stock_C").Rows(Y).Item("TPrice").ToString & "'" _
                             & ", " & tDS.Tables("Stock_C").Rows(Y).Item("UPrice").ToString & "" _
                             & ", " & tDS.Tables("Stock_C").Rows(Y).Item("Total").ToString & "" _
                             )

            ' Unlike the other cases, this one reads two tables. Code, Date, Money and SolM come
            ' from the Stock_F row of tDS at index FoFo, while Y indexes the Stock_G table in DS,
            ' not tDS. The caller must set FoFo and fill DS.Tables("Stock_G") before the call.
            Case "Stock_D" 'Stock 8
                ' NumRec fills [NumInv], and the statement lists no [Number] column. For example,
                ' with FoFo = 2 and Y = 0, the new row combines the Code, Date, Money and SolM of
                ' Stock_F row 2 with the Code, UPrice and Type of the first Stock_G row in DS.
                Data_Insert("Stock_D" _
                          , "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]" _
                            , "" & NumRec & ", '" & tDS.Tables("Stock_F").Rows(FoFo).Item("Code").ToString & "'" _
                             & ", '" & DS.Tables("Stock_G").Rows(Y).Item("Code").ToString & "'" _
                             & ", '" & Format(CDate(tDS.Tables("Stock_F").Rows(FoFo).Item("Date").ToString), S_Date) & "'" _
                             & ", " & DS.Tables("Stock_G").Rows(Y).Item("UPrice").ToString & "" _
                             & ", '" & tDS.Tables("Stock_F").Rows(FoFo).Item("Money").ToString & "'" _
                             & ", " & tDS.Tables("Stock_F").Rows(FoFo).Item("SolM").ToString & "" _
                             & ", '" & DS.Tables("Stock_G").Rows(Y).Item("Type").ToString & "'" _
                             )

            ' [NumRec] comes from the NumQ field. Every quoted text value has its single quotes
            ' doubled, including the To_English results for NoInvE, TSaleE and TPayE, which are
            ' derived from NoInv, TSale and TPay rather than copied.
            Case "Stock_F" 'Sale Tables
                ' FPay passes through Date_Or_Null and is placed unquoted. SP is copied from the
                ' source row, not forced to True as in ACC_B and Stock_A, and Audit and Send are
                ' copied the same way.
                Data_UpDate("Stock_F" _
                            , "[NumRec] = " & NumQ & "" _
                            & ", [Date] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [NumB] = " & tDS.Tables("Stock_F").Rows(Y).Item("NumB").ToString & "" _
                             & ", [NumInv] = '" & tDS.Tables("Stock_F").Rows(Y).Item("NumInv").ToString.Replace("'", "''") & "'" _
                             & ", [NumOrder] = '" & tDS.Tables("Stock_F").Rows(Y).Item("NumOrder").ToString.Replace("'", "''") & "'" _
                             & ", [CodeInv] = " & tDS.Tables("Stock_F").Rows(Y).Item("CodeInv").ToString & "" _
                             & ", [NoInv] = '" & tDS.Tables("Stock_F").Rows(Y).Item("NoInv").ToString.Replace("'", "''") & "'" _
                             & ", [NoInvE] = '" & To_English(tDS.Tables("Stock_F").Rows(Y).Item("NoInv").ToString).Replace("'", "''") & "'" _
                             & ", [Total] = " & tDS.Tables("Stock_F").Rows(Y).Item("Total").ToString & "" _
                             & ", [SolNet] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolNet").ToString & "" _
                             & ", [SolH] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolH").ToString & "" _
                             & ", [SolOther] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolOther").ToString & "" _
                             & ", [SolD] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolD").ToString & "" _
                             & ", [SolPay] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolPay").ToString & "" _
                             & ", [SolRet] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolRet").ToString & "" _
                             & ", [MVAT] = " & tDS.Tables("Stock_F").Rows(Y).Item("MVAT").ToString & "" _
                             & ", [Discount] = " & tDS.Tables("Stock_F").Rows(Y).Item("Discount").ToString & "" _
                             & ", [Money] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Money").ToString.Replace("'", "''") & "'" _
                             & ", [RMoney] = '" & tDS.Tables("Stock_F").Rows(Y).Item("RMoney").ToString.Replace("'", "''") & "'" _
                             & ", [SolM] = " & tDS.Tables("Stock_F").Rows(Y).Item("SolM").ToString & "" _
                             & ", [NumCode] = " & tDS.Tables("Stock_F").Rows(Y).Item("NumCode").ToString & "" _
                             & ", [Code] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Code").ToString.Replace("'", "''") & "'" _
                             & ", [Name] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Name").ToString.Replace("'", "''") & "'" _
                             & ", [NCustomer] = " & tDS.Tables("Stock_F").Rows(Y).Item("NCustomer").ToString & "" _
                             & ", [CCode] = '" & tDS.Tables("Stock_F").Rows(Y).Item("CCode").ToString.Replace("'", "''") & "'" _
                             & ", [Customer] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Customer").ToString.Replace("'", "''") & "'" _
                             & ", [TSale] = '" & tDS.Tables("Stock_F").Rows(Y).Item("TSale").ToString.Replace("'", "''") & "'" _
                             & ", [TSaleE] = '" & To_English(tDS.Tables("Stock_F").Rows(Y).Item("TSale").ToString).Replace("'", "''") & "'" _
                             & ", [TPay] = '" & tDS.Tables("Stock_F").Rows(Y).Item("TPay").ToString.Replace("'", "''") & "'" _
                             & ", [TPayE] = '" & To_English(tDS.Tables("Stock_F").Rows(Y).Item("TPay").ToString).Replace("'", "''") & "'" _
                             & ", [PayTime] = " & tDS.Tables("Stock_F").Rows(Y).Item("PayTime").ToString & "" _
                             & ", [Note] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Note").ToString.Replace("'", "''") & "'" _
                             & ", [SalesMan] = '" & tDS.Tables("Stock_F").Rows(Y).Item("SalesMan").ToString.Replace("'", "''") & "'" _
                             & ", [Audit] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y).Item("Audit").ToString) & "" _
                             & ", [SP] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y).Item("SP").ToString) & "" _
                             & ", [Send] = " & Change_To_String(tDS.Tables("Stock_F").Rows(Y).Item("Send").ToString) & "" _
                             & ", [SSend] = '" & tDS.Tables("Stock_F").Rows(Y).Item("SSend").ToString.Replace("'", "''") & "'" _
                             & ", [SSendE] = '" & tDS.Tables("Stock_F").Rows(Y).Item("SSendE").ToString.Replace("'", "''") & "'" _
                             & ", [Pay] = '" & tDS.Tables("Stock_F").Rows(Y).Item("Pay").ToString.Replace("'", "''") & "'" _
                             & ", [PayE] = '" & tDS.Tables("Stock_F").Rows(Y).Item("PayE").ToString.Replace("'", "''") & "'" _
                             & ", [Payment] = " & tDS.Tables("Stock_F").Rows(Y).Item("Payment").ToString & "" _
                             & ", [CPay] = " & tDS.Tables("Stock_F").Rows(Y).Item("CPay").ToString & "" _
                             & ", [FPay] = " & Date_Or_Null(tDS.Tables("Stock_F").Rows(Y).Item("FPay").ToString) & "" _
                            & ", [UserName] = '" & tDS.Tables("Stock_F").Rows(Y).Item("UserName").ToString.Replace("'", "''") & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Stock_G" 'Stock 10
                ' Reset for every Stock_G row, so a code with no Stock_A match is written with
                ' NumCode 0 instead of the previous item's number.
                NumStoc = 0
                ' Looks the item up by Code through Read_To_DataSet into DS, the dataset kept
                ' apart from tDS, which Check_Connection fills through tRead_To_DataSet. The
                ' code's single quotes are doubled for the literal.
                Read_To_DataSet("SELECT [Number] FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_G").Rows(Y).Item("Code").ToString.Replace("'", "''") & "'", "Stock_A", DS)
                ' When several Stock_A rows share a code, the first row returned is used. The
                ' Number text is assigned to the Integer NumStoc, so a match with Number 57 gives
                ' NumCode 57.
                If DS.Tables("Stock_A").Rows.Count > 0 Then NumStoc = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                ' Emptying the Stock_A table in DS after the read means this lookup leaves no rows
                ' behind for the next call's count check.
                DS.Tables("Stock_A").Clear()

                ' NumCode is the Stock_A number found above, not the source row's NumCode. Date1
                ' and Date2 are formatted with S_Date, text values have their quotes doubled, and
                ' Gather is the only flag.
                Data_Insert("Stock_G" _
                            , "[Number], [Num], [Stock], [SGroup], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]" _
                            , "" & NumRec & ", " & tDS.Tables("Stock_G").Rows(Y).Item("Num").ToString & "" _
                            & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Stock").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("SGroup").ToString.Replace("'", "''") & "'" _
                             & ", " & NumStoc & "" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Code").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Name").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Serial").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("BarCode").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Note").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Mensure").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Color").ToString.Replace("'", "''") & "'" _
                             & ", '" & Format(CDate(tDS.Tables("Stock_G").Rows(Y).Item("Date1").ToString), S_Date) & "'" _
                             & ", '" & Format(CDate(tDS.Tables("Stock_G").Rows(Y).Item("Date2").ToString), S_Date) & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("Type").ToString.Replace("'", "''") & "'" _
                             & ", '" & tDS.Tables("Stock_G").Rows(Y).Item("TypeE").ToString.Replace("'", "''") & "'" _
                             & ", " & tDS.Tables("Stock_G").Rows(Y).Item("Discount").ToString & "" _
                             & ", " & tDS.Tables("Stock_G").Rows(Y).Item("VAT").ToString & "" _
                             & ", " & tDS.Tables("Stock_G").Rows(Y).Item("Qty").ToString & "" _
                            & ", " & tDS.Tables("Stock_G").Rows(Y).Item("UPrice").ToString & "" _
                            & ", " & tDS.Tables("Stock_G").Rows(Y).Item("Total").ToString & "" _
                            & ", " & tDS.Tables("Stock_G").Rows(Y).Item("TVAT").ToString & "" _
                            & ", " & tDS.Tables("Stock_G").Rows(Y).Item("SolRet").ToString & "" _
                            & ", " & Change_To_String(tDS.Tables("Stock_G").Rows(Y).Item("Gather").ToString) & "" _
                             )

            Case "Stock_I" 'Pay Transaction
                ' Inserts one row with NumRec in [Number]. Num and Amount are unquoted numbers,
                ' and SDesc and Note are quoted text.
                Data_Insert("Stock_I" _
                            , "[Number], [Num], [SDesc], [Amount], [Note]" _
                            , "" & NumRec & ", " & tDS.Tables("Stock_I").Rows(Y).Item("Num").ToString & "" _
                            & ", '" & tDS.Tables("Stock_I").Rows(Y).Item("SDesc").ToString & "'" _
                             & ", " & tDS.Tables("Stock_I").Rows(Y).Item("Amount").ToString & "" _
                             & ", '" & tDS.Tables("Stock_I").Rows(Y).Item("Note").ToString & "'" _
                             )

            Case "Stock_J" 'Payment transaction
                ' NumRec goes into [NumInv], as in Stock_D, and there is no [Number] column.
                ' NumDoc, NumCode and Payment are unquoted, and Date is the only value formatted
                ' with S_Date.
                Data_Insert("Stock_J" _
                            , "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]" _
                            , "" & NumRec & ", " & tDS.Tables("Stock_J").Rows(Y).Item("NumDoc").ToString & "" _
                            & ", " & tDS.Tables("Stock_J").Rows(Y).Item("NumCode").ToString & "" _
                             & ", '" & tDS.Tables("Stock_J").Rows(Y).Item("Code").ToString & "'" _
                             & ", '" & tDS.Tables("Stock_J").Rows(Y).Item("CCode").ToString & "'" _
                             & ", '" & Format(CDate(tDS.Tables("Stock_J").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                             & ", " & tDS.Tables("Stock_J").Rows(Y).Item("Payment").ToString & "" _
                             & ", '" & tDS.Tables("Stock_J").Rows(Y).Item("Note").ToString & "'" _
                             )


            Case "Stock_L" 'Purches Table
                ' Follows the same header pattern as Stock_F. [NumRec] comes from NumQ, NoInvE is
                ' derived from NoInv through To_English, and Audit, SP and Send keep their source
                ' flags. Total, SolNet, SolH, SolD, Discount, SolM, NumCode and NCustomer are
                ' unquoted.
                Data_UpDate("Stock_L" _
                            , "[NumRec] = " & NumQ & "" _
                            & ", [Date] = '" & Format(CDate(tDS.Tables("Stock_L").Rows(Y).Item("Date").ToString), S_Date) & "'" _
                            & ", [NumB] = " & tDS.Tables("Stock_L").Rows(Y).Item("NumB").ToString & "" _
                             & ", [NumInv] = '" & tDS.Tables("Stock_L").Rows(Y).Item("NumInv").ToString & "'" _
                             & ", [NoInv] = '" & tDS.Tables("Stock_L").Rows(Y).Item("NoInv").ToString & "'" _
                             & ", [NoInvE] = '" & To_English(tDS.Tables("Stock_L").Rows(Y).Item("NoInv").ToString) & "'" _
                             & ", [Total] = " & tDS.Tables("Stock_L").Rows(Y).Item("Total").ToString & "" _
                             & ", [SolNet] = " & tDS.Tables("Stock_L").Rows(Y).Item("SolNet").ToString & "" _
                             & ", [SolH] = " & tDS.Tables("Stock_L").Rows(Y).Item("SolH").ToString & "" _
                             & ", [SolD] = " & tDS.Tables("Stock_L").Rows(Y).Item("SolD").ToString & "" _
                             & ", [Discount] = " & tDS.Tables("Stock_L").Rows(Y).Item("Discount").ToString & "" _
                             & ", [Money] = '" & tDS.Tables("Stock_L").Rows(Y).Item("Money").ToString & "'" _
                             & ", [RMoney] = '" & tDS.Tables("Stock_L").Rows(Y).Item("RMoney").ToString & "'" _
                             & ", [SolM] = " & tDS.Tables("Stock_L").Rows(Y).Item("SolM").ToString & "" _
                             & ", [NumCode] = " & tDS.Tables("Stock_L").Rows(Y).Item("NumCode").ToString & "" _
                             & ", [Code] = '" & tDS.Tables("Stock_L").Rows(Y).Item("Code").ToString & "'" _
                             & ", [Name] = '" & tDS.Tables("Stock_L").Rows(Y).Item("Name").ToString & "'" _
                             & ", [NCustomer] = " & tDS.Tables("Stock_L").Rows(Y).Item("NCustomer").ToString & "" _
                             & ", [CCode] = '" & tDS.Tables("Stock_L").Rows(Y).Item("CCode").ToString & "'" _
                             & ", [Customer] = '" & tDS.Tables("Stock_L").Rows(Y).Item("Customer").ToString & "'" _
                             & ", [Note] = '" & tDS.Tables("Stock_L").Rows(Y).Item("Note").ToString & "'" _
                             & ", [SalesMan] = '" & tDS.Tables("Stock_L").Rows(Y).Item("SalesMan").ToString & "'" _
                             & ", [Audit] = " & Change_To_String(tDS.Tables("Stock_L").Rows(Y).Item("Audit").ToString) & "" _
                             & ", [SP] = " & Change_To_String(tDS.Tables("Stock_L").Rows(Y).Item("SP").ToString) & "" _
                             & ", [Send] = " & Change_To_String(tDS.Tables("Stock_L").Rows(Y).Item("Send").ToString) & "" _
                             & ", [SSend] = '" & tDS.Tables("Stock_L").Rows(Y).Item("SSend").ToString & "'" _
                             & ", [SSendE] = '" & tDS.Tables("Stock_L").Rows(Y).Item("SSendE").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("Stock_L").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_L").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Stock_M" 'Puchuse Transaction
                ' Inserts one row with NumRec in [Number], following the order of the seven listed
                ' columns. Num, Qty, UPrice and Total are unquoted numbers, and Name and Note are
                ' quoted text.
                Data_Insert("Stock_M" _
                            , "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]" _
                            , "" & NumRec & ", " & tDS.Tables("Stock_M").Rows(Y).Item("Num").ToString & "" _
                             & ", '" & tDS.Tables("Stock_M").Rows(Y).Item("Name").ToString & "'" _
                             & ", " & tDS.Tables("Stock_M").Rows(Y).Item("Qty").ToString & "" _
                             & ", " & tDS.Tables("Stock_M").Rows(Y).Item("UPrice").ToString & "" _
                             & ", " & tDS.Tables("Stock_M").Rows(Y).Item("Total").ToString & "" _
                             & ", '" & tDS.Tables("Stock_M").Rows(Y).Item("Note").ToString & "'" _
                             )

            Case "Stock_V" 'Group of goods
                ' Rewrites Code, Name, Note, UserName and LastDate on the row whose Number is
                ' NumRec. Stock_W below has exactly the same shape.
                Data_UpDate("Stock_V" _
                             , "[Code] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Code").ToString & "'" _
                             & ", [Name] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Name").ToString & "'" _
                             & ", [Note] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Note").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("Stock_V").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_V").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Stock_W" 'Type of goods
                ' Same five columns as Stock_V, and LastDate is the only value formatted with
                ' S_Date.
                Data_UpDate("Stock_W" _
                             , "[Code] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Code").ToString & "'" _
                            & ", [Name] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Name").ToString & "'" _
                             & ", [Note] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Note").ToString & "'" _
                             & ", [UserName] = '" & tDS.Tables("Stock_W").Rows(Y).Item("UserName").ToString & "'" _
                             & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_W").Rows(Y).Item("LastDate").ToString), S_Date) & "'" _
                             , " Where [Number] = " & NumRec)

            Case "Emp_Users"
                ' gStr is reset because it is a shared field and this case only appends to it.
                gStr = ""
                ' U1 to U99 each get a trailing comma. U100 is read separately and appended last
                ' without one, so the clause carries 100 assignments and ends without a dangling
                ' comma.
                For i = 1 To 99
                    ChBox = tDS.Tables("Emp_Users").Rows(Y).Item("U" & i).ToString
                    gStr = gStr & "[U" & i & "] = " & Change_To_String(ChBox) & ", "
                Next
                ChBox = tDS.Tables("Emp_Users").Rows(Y).Item("U100").ToString
                ' Only the U flags are sent for this table. No UserName or LastDate column is
                ' written.
                Data_UpDate("Emp_Users" _
                             , "" & gStr & "[U100] = " & Change_To_String(ChBox) & "" _
                             , " Where [Number] = " & NumRec)

            Case "Users"
                ' This tests DatabaseType, not the tDatabaseType that Check_Connection fills from
                ' ConnectionImport. A SQL Server target gets Code and U1 to U169 in one statement,
                ' and other targets get the same columns split across two statements.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Code is read as a flag and rendered through Change_To_String like the U
                    ' columns. It opens the clause, so gStr is assigned here rather than appended
                    ' to.
                    ChBox = tDS.Tables("Users").Rows(Y).Item("Code").ToString
                    gStr = "[Code] = " & Change_To_String(ChBox) & ", "
                    ' The 169 flags plus Code, with UserName and PassWord added by the shared
                    ' update below, make 172 assignments in a single statement.
                    For i = 1 To 169
                        ChBox = tDS.Tables("Users").Rows(Y).Item("U" & i).ToString
                        gStr = gStr & "[U" & i & "] = " & Change_To_String(ChBox) & ", "
                    Next
                Else
                    ' The first of the two statements for other targets carries Code, U1 to U84,
                    ' UserName and PassWord: 87 assignments in all.
                    ChBox = tDS.Tables("Users").Rows(Y).Item("Code").ToString
                    gStr = "[Code] = " & Change_To_String(ChBox) & ", "
                    '85
                    For i = 1 To 84
                        ChBox = tDS.Tables("Users").Rows(Y).Item("U" & i).ToString
                        gStr = gStr & "[U" & i & "] = " & Change_To_String(ChBox) & ", "
                    Next
                    'U85
                    Data_UpDate("Users" _
                           , "" & gStr & "[UserName] = '" & tDS.Tables("Users").Rows(Y).Item("UserName").ToString.Replace("'", "''") & "'" _
                           & ", [PassWord] = '" & tDS.Tables("Users").Rows(Y).Item("PassWord").ToString.Replace("'", "''") & "'" _
                           , " Where [Number] = " & NumRec)

                    '85
                    ChBox = tDS.Tables("Users").Rows(Y).Item("Code").ToString
                    ' gStr is replaced, not extended. The second statement repeats Code and then
                    ' carries U85 to U169, which is 85 flags. With UserName and PassWord from the
                    ' shared update below, it sends 88 assignments, and each U column is sent
                    ' exactly once across the two statements.
                    gStr = "[Code] = " & Change_To_String(ChBox) & ", "
                    For i = 85 To 169
                        ChBox = tDS.Tables("Users").Rows(Y).Item("U" & i).ToString
                        gStr = gStr & "[U" & i & "] = " & Change_To_String(ChBox) & ", "
                    Next
                    'U85
                End If

                ' Runs for both branches: it sends the full statement for SQL Server and the
                ' second half for other targets. UserName and PassWord have their single quotes
                ' doubled.
                Data_UpDate("Users" _
                               , "" & gStr & "[UserName] = '" & tDS.Tables("Users").Rows(Y).Item("UserName").ToString.Replace("'", "''") & "'" _
                               & ", [PassWord] = '" & tDS.Tables("Users").Rows(Y).Item("PassWord").ToString.Replace("'", "''") & "'" _
                               , " Where [Number] = " & NumRec)

        End Select
        ' The On Error statement at the top clears Err, so this sees only errors raised during
        ' this call. Import_Err is filled only while it is empty, so over a run of calls it keeps
        ' the description from the first call that ended with an error.
        If Err.Number <> 0 And Import_Err = "" Then Import_Err = Err.Description
    End Sub



End Class
