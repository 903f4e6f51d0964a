''' <summary>
''' Proposes the next free code or sequence number for accounts, products, vouchers and invoices,
''' converts a product's stored price into the invoice currency and unit, fills combo and list boxes
''' from lookup tables, and maps fixed labels between Arabic and English. Apart from Voucher_NumB,
''' which runs a command with a parameter, each database routine runs its query through
''' Read_To_DataSet into the one module-level DataSet DS under a table name and reads the rows back
''' from DS.Tables of that name. It then clears DS, or just that table, so the next routine starts
''' with no rows left over. Numbering routines take the last row of an ascending sort, or the first
''' of a descending one, and add one. When Users_Check(4) is on, they build the printed number from
''' the global year and digit-format settings. Routines marked On Error Resume Next skip any
''' statement that fails and carry on, so their ByRef outputs can keep the values they had before.
''' </summary>
Module Module2
    ''' <summary>
    ''' Shared scratch DataSet for every routine here. Each routine fills one named table, reads it
    ''' and clears it before returning, so a routine must not call another one in the middle of
    ''' reading its own rows unless it no longer needs them.
    ''' </summary>
    Dim DS As DataSet = New DataSet
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal; for example it's
    ''' becomes it''s. Every text value concatenated into a quoted literal below passes through
    ''' here, while table, field and SWhere fragments do not.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Returns one more than the highest Code in STable, or "1001" when the table is empty; for
    ''' example a top code of 1042 gives "1043". Val reads the text code as a number and the Double
    ''' result is converted to String on return. STable is pasted unbracketed into the query, so it
    ''' must be a bare table name.
    ''' </summary>
    Public Function Read_SCode_Stock(ByVal STable As String) As String
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM " & STable & " Order By [Code] DESC", STable, DS)
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode_Stock = (Val(DS.Tables(STable).Rows(0)("Code").ToString) + 1)
        Else
            Read_SCode_Stock = "1001"
        End If
        DS.Clear()
    End Function
    ''' <summary>
    ''' Proposes the next code inside a parent and fills the caller's fields from the latest row.
    ''' NameKh is both input and output: on entry the Arabic employee marker selects the employees
    ''' who have Allow = 1 instead of filtering by CodeR. For Stock_A, CodeR is taken as a product
    ''' group. When nothing matches, the returned value is a placeholder word (for example
    ''' New_Customer) rather than a number, chosen by table and language.
    ''' </summary>
    Public Function Read_SCode(ByVal CodeR As String, ByRef NameKh As String, ByRef SMoney As String, ByRef Kind As String, ByRef Option1 As Boolean, ByVal STable As String) As String
        On Error Resume Next
        If STable = "Stock_A" Then
            Read_To_DataSet("SELECT * FROM [" & STable & "] Where [SGroup] = '" & SqlText(CodeR) & "' Order By [Code] DESC", STable, DS)
        Else
            If NameKh = "موظف" Then
                Read_To_DataSet("SELECT * FROM [" & STable & "] Where [Allow] = 1 Order By [Code] DESC", STable, DS)
            Else
                Read_To_DataSet("SELECT * FROM [" & STable & "] Where [CodeR] = '" & SqlText(CodeR) & "' Order By [Code] DESC", STable, DS)
            End If
        End If
        ' Rows are sorted by Code descending, so Rows(0) holds the highest code in the group or
        ' parent and the proposal is that code plus one.
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode = (CDbl(DS.Tables(STable).Rows(0)("Code").ToString) + 1)
            If STable = "Stock_A" Then
                ' For products, NameKh and Kind receive the measure and the language-matched NoPec
                ' field of the group's last product, so a new product starts with the same unit
                ' settings.
                NameKh = DS.Tables(STable).Rows(0)("Mensure").ToString
                If xLang = 0 Then Kind = DS.Tables(STable).Rows(0)("NoPec").ToString Else Kind = DS.Tables(STable).Rows(0)("NoPecE").ToString
                DS.Clear()
                ' The group-based proposal may already be taken by a product in another group.
                ' Example: the group's top is 2005, but 2006 exists elsewhere and the table's
                ' overall top is 3010, so the code re-reads the whole table and proposes 3011
                ' instead.
                Read_To_DataSet("SELECT * FROM [" & STable & "] Where [Code] = '" & Read_SCode & "'", STable, DS)
                If DS.Tables(STable).Rows.Count > 0 Then
                    DS.Clear()
                    Read_To_DataSet("SELECT * FROM [" & STable & "] Order By [Code] DESC", STable, DS)
                    Read_SCode = (CDbl(DS.Tables(STable).Rows(0)("Code").ToString) + 1)
                End If
            Else
                ' xLang = 0 picks the Arabic columns and any other value picks the ...E columns.
                ' The same switch decides the placeholder texts below.
                If xLang = 0 Then NameKh = DS.Tables(STable).Rows(0)("NameKh").ToString Else NameKh = DS.Tables(STable).Rows(0)("NameKhE").ToString
                If xLang = 0 Then Kind = DS.Tables(STable).Rows(0)("Kind").ToString Else Kind = DS.Tables(STable).Rows(0)("KindE").ToString
                ' Option1 mirrors the NoName flag of the latest row, which Add_TPay also uses to
                ' hide accounts.
                Option1 = CBool(DS.Tables(STable).Rows(0)("NoName").ToString)
            End If
        Else
            If xLang = 0 Then
                If STable = "ACC_A" Then
                    Read_SCode = "حساب_جديد"
                    NameKh = "الميزانية"
                    Kind = ""
                Else
                    ' The ACC_B checks read NameKh while it still holds the caller's input. NameKh
                    ' is overwritten just below, so this order must stay.
                    If STable = "ACC_B" And NameKh = "موظف" Then
                        Read_SCode = "موظف_جديد"
                        Kind = ""
                    Else
                        If STable = "ACC_B" And NameKh <> "موظف" Then
                            Read_SCode = "زبون_جديد"
                            Kind = ""
                        Else
                            If STable = "Stock_A" Then
                                Read_SCode = "مادة_جديدة"
                            End If
                        End If
                    End If
                End If
                ' Whatever branch ran, an empty result leaves NameKh as the Balance Sheet label in
                ' the current language.
                NameKh = "الميزانية"
            Else
                If STable = "ACC_A" Then
                    Read_SCode = "New_AC"
                    NameKh = "Balance Sheet"
                    Kind = ""
                Else
                    If STable = "ACC_B" And NameKh = "موظف" Then
                        Read_SCode = "New_Employee"
                        Kind = ""
                    Else
                        If STable = "ACC_B" And NameKh <> "موظف" Then
                            Read_SCode = "New_Customer"
                            Kind = ""
                        Else
                            If STable = "Stock_A" Then
                                Read_SCode = "New_Product"
                            End If
                        End If
                    End If
                End If
                NameKh = "Balance Sheet"
            End If
            ' With no existing row, the currency falls back to the user's default currency and
            ' Kind and Option1 are reset.
            SMoney = Users_Money
            Kind = ""
            Option1 = False
        End If
        DS.Clear()
    End Function
    ''' <summary>
    ''' Yields two numbers for the voucher type NoInv, matched against either its Arabic or English
    ''' name. NumRec is the next printed number within that type, built from the row count plus one.
    ''' NumB is the next running number across all of ACC_D, taken from the highest NumB plus one.
    ''' </summary>
    Public Sub Read_NumB_ACC_D(ByVal NoInv As String, ByRef NumB As Integer, Optional ByRef NumRec As String = "")
        On Error Resume Next
        Read_To_DataSet("SELECT [NumB] FROM ACC_D Where ([NoInv] = '" & SqlText(NoInv) & "' Or [NoInvE] = '" & SqlText(NoInv) & "') Order By [NumB], [Number]", "ACC_D", DS)
        ' The four branches combine the optional year prefix with the optional digit format.
        ' Example: year setting 5, format "000" and 4 existing vouchers give "5" & "005" = "5005".
        ' With no format this gives "55", and with neither setting it gives "5".
        If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
            NumRec = "" & Users_ACC_T_Year & (DS.Tables("ACC_D").Rows.Count + 1).ToString(tUsers_ACC_T_InvDigit)
        ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
            NumRec = (DS.Tables("ACC_D").Rows.Count + 1).ToString(tUsers_ACC_T_InvDigit)
        ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
            NumRec = Users_ACC_T_Year & (DS.Tables("ACC_D").Rows.Count + 1)
        Else
            NumRec = (DS.Tables("ACC_D").Rows.Count + 1)
        End If
        DS.Clear()
        ' The second query ignores the type, so NumB keeps counting across every voucher, while
        ' NumRec restarts per type.
        Read_To_DataSet("SELECT [NumB] FROM ACC_D Order By [NumB], [Number]", "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            NumB = 1
        Else
            ' Sorted ascending by NumB, the last row holds the largest NumB; an empty table starts
            ' at 1.
            NumB = (Val(DS.Tables("ACC_D").Rows(DS.Tables("ACC_D").Rows.Count - 1)("NumB").ToString) + 1)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' The NumB stored in voucher NumRec of ACC_D, or 0 when it holds none.
    ''' </summary>
    Public Function Voucher_NumB(ByVal NumRec As Integer) As Integer
        ' ExecuteScalar gives Nothing when no row matches, and Convert.ToString turns Nothing or
        ' DBNull into an empty string, which Val reads as 0.
        Return Val(Convert.ToString(Data_Command("SELECT [NumB] FROM [ACC_D] Where [Number] = @P0", NumRec).ExecuteScalar()))
    End Function
    ''' <summary>
    ''' Proposes the next stock-document sequence NumB within the family of NoInv and, when
    ''' Users_Check(4) is on, a printed number NumInv. The codes "0", "8", "9" and "10" share one
    ''' sequence across CodeInv 0 and 8 and above. The codes "1", "2", "4" and "7" each have their
    ''' own sequence, and any other text is matched by Arabic or English document name.
    ''' </summary>
    Public Sub Read_NumB_Stock_F(ByVal NoInv As String, ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        ' Kind is a local flag here: 2 or 4 marks the document types whose printed number uses the
        ' table-wide Number rather than the per-type NumB.
        Dim Kind As Integer = 0
        Dim Number As Integer = 1
        If NoInv = "0" Or NoInv = "8" Or NoInv = "9" Or NoInv = "10" Then
            Read_To_DataSet("Select [NumB] From [Stock_F] Where [CodeInv] = 0 Or [CodeInv] >= 8 Order by [NumB], [Number]", "Stock_F", DS)
        ElseIf NoInv = "1" Then
            Read_To_DataSet("Select [NumB] From [Stock_F] Where [CodeInv] = 1 Order by [NumB], [Number]", "Stock_F", DS)
        ElseIf NoInv = "2" Then
            Read_To_DataSet("Select [NumB] From [Stock_F] Where [CodeInv] = 2 Order by [NumB], [Number]", "Stock_F", DS)
        ElseIf NoInv = "4" Then
            Read_To_DataSet("Select [NumB] From [Stock_F] Where [CodeInv] = 4 Order by [NumB], [Number]", "Stock_F", DS)
        ElseIf NoInv = "7" Then
            Read_To_DataSet("Select [NumB] From [Stock_F] Where [CodeInv] = 7 Order by [NumB], [Number]", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [NumB] From [Stock_F] Where ([NoInv] = '" & SqlText(NoInv) & "' Or [NoInvE] = '" & SqlText(NoInv) & "') Order by [NumB], [Number]", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = (Val(DS.Tables("Stock_F").Rows(DS.Tables("Stock_F").Rows.Count - 1)("NumB").ToString) + 1)
        End If
        NumInv = ""
        DS.Clear()
        ' Number is the highest Number over the whole table plus one, or stays 1 when Stock_F is
        ' empty.
        Read_To_DataSet("Select [Number] From [Stock_F] Order by [Number] DESC", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Number = (Val(DS.Tables("Stock_F").Rows(0)("Number").ToString) + 1)
        End If
        ' Each named document type, or the code "4", gets a one-digit prefix from 1 to 6. Any
        ' other NoInv leaves NumInv empty before formatting, so only the year and the sequence
        ' remain.
        If Users_Check(4) Then
            Select Case NoInv
                Case "إخراج", "Products Out"
                    NumInv = "1" : Kind = 2
                Case "مر.إخراج", "Returned Out"
                    NumInv = "2" : Kind = 2
                Case "إدخال", "Products In"
                    NumInv = "3"
                Case "إخراج أمانات", "Secretariats Out"
                    NumInv = "4"
                Case "إدخال أمانات", "Secretariats In"
                    NumInv = "5"
                Case "4"
                    NumInv = "6" : Kind = 4
            End Select
            If Kind = 2 Or Kind = 4 Then
                ' Example: year setting 3, format "0000", NoInv "Products Out" and Number 57 give
                ' "3" & "1" & "0057" = "310057". In the last branch, with neither setting, the
                ' prefix is dropped and only the number remains.
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    NumInv = "" & Users_ACC_T_Year & NumInv & (Number).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    NumInv = "" & NumInv & (Number).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    NumInv = "" & Users_ACC_T_Year & NumInv & Number
                Else
                    NumInv = "" & Number
                End If
            Else
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    NumInv = "" & Users_ACC_T_Year & NumInv & (NumB).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    NumInv = "" & NumInv & (NumB).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    NumInv = "" & Users_ACC_T_Year & NumInv & NumB
                Else
                    NumInv = "" & NumB
                End If
            End If
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Like Read_NumB_Stock_F for the family of CodeInv 0 and 8 and above, but only rows whose
    ''' SSendE is 'Confirm' are counted, and the NoInv argument is not used. NumInv has no type
    ''' prefix and is empty when Users_Check(4) is off.
    ''' </summary>
    Public Sub Read_Send_NumB_Stock_F(ByVal NoInv As String, ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        Read_To_DataSet("Select [NumB] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [SSendE] = 'Confirm' Order by [NumB], [Number]", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = (Val(DS.Tables("Stock_F").Rows(DS.Tables("Stock_F").Rows.Count - 1)("NumB").ToString) + 1)
        End If
        If Users_Check(4) Then
            If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                NumInv = "" & Users_ACC_T_Year & (NumB).ToString(tUsers_ACC_T_InvDigit)
            ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                NumInv = "" & (NumB).ToString(tUsers_ACC_T_InvDigit)
            ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                NumInv = "" & Users_ACC_T_Year & NumB
            Else
                NumInv = "" & NumB
            End If
        Else
            NumInv = ""
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Proposes the next PayTime sequence for one payment type on one day within the document
    ''' family chosen by NoInv, using the same family rules as Read_NumB_Stock_F. TPay matches
    ''' either its Arabic or English column.
    ''' </summary>
    Public Sub Read_PayTime_Stock_F(ByVal NoInv As String, ByVal SDate As Date, ByVal TPay As String, ByRef PayTime As String)
        On Error Resume Next
        If NoInv = "0" Or NoInv = "8" Or NoInv = "9" Or NoInv = "10" Then
            ' Date literals differ by engine: SQL Server and MySQL take the R_Date-formatted text
            ' in single quotes, while Access needs it between # signs. For any other DatabaseType
            ' no query is run here.
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime], [Number]", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime], [Number]", "Stock_F", DS)
            End If
        ElseIf NoInv = "1" Then
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where [CodeInv] = 1 And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime], [Number]", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where [CodeInv] = 1 And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime], [Number]", "Stock_F", DS)
            End If
        ElseIf NoInv = "2" Then
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where [CodeInv] = 2 And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime], [Number]", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where [CodeInv] = 2 And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime], [Number]", "Stock_F", DS)
            End If
        Else
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where ([NoInv] = '" & SqlText(NoInv) & "' Or [NoInvE] = '" & SqlText(NoInv) & "') And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime], [Number]", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Read_To_DataSet("Select [PayTime] From [Stock_F] Where ([NoInv] = '" & SqlText(NoInv) & "' Or [NoInvE] = '" & SqlText(NoInv) & "') And ([TPay] = '" & SqlText(TPay) & "' Or [TPayE] = '" & SqlText(TPay) & "') And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime], [Number]", "Stock_F", DS)
            End If
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            PayTime = 1
        Else
            ' PayTime is a String, so the highest PayTime plus one, or 1 for the first payment of
            ' the day, is stored as text.
            PayTime = (Val(DS.Tables("Stock_F").Rows(DS.Tables("Stock_F").Rows.Count - 1)("PayTime").ToString) + 1)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Next NumB for the stock document type named NoInv, in Arabic or English, and its printed
    ''' form built from the year and digit settings with no type prefix. NumInv is empty when
    ''' Users_Check(4) is off.
    ''' </summary>
    Public Sub Read_NumB_Stock_L(ByVal NoInv As String, ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        Read_To_DataSet("Select * From [Stock_L] Where ([NoInv] = '" & SqlText(NoInv) & "' Or [NoInvE] = '" & SqlText(NoInv) & "') Order by [NumB], [Number]", "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = (Val(DS.Tables("Stock_L").Rows(DS.Tables("Stock_L").Rows.Count - 1)("NumB").ToString) + 1)
        End If
        If Users_Check(4) Then
            If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                NumInv = "" & Users_ACC_T_Year & (NumB).ToString(tUsers_ACC_T_InvDigit)
            ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                NumInv = "" & (NumB).ToString(tUsers_ACC_T_InvDigit)
            ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                NumInv = "" & Users_ACC_T_Year & NumB
            Else
                NumInv = "" & NumB
            End If
        Else
            NumInv = ""
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' ACC_S numbering starts at 1000001 when the table is empty and otherwise continues from the
    ''' largest NumB plus one.
    ''' </summary>
    Public Sub Read_NumB_ACC_S(ByRef NumB As Integer)
        On Error Resume Next
        Read_To_DataSet("Select * From [ACC_S] Order by [NumB], [Number]", "ACC_S", DS)
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            NumB = 1000001
        Else
            NumB = (Val(DS.Tables("ACC_S").Rows(DS.Tables("ACC_S").Rows.Count - 1)("NumB").ToString) + 1)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Returns the earliest and latest [Date] in STable by reading the first and last rows of an
    ''' ascending sort. Both outputs become today's date when the table is empty.
    ''' </summary>
    Public Sub Get_Dates(ByRef F_Date As Date, ByRef T_Date As Date, ByVal STable As String)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM " & STable & " Order By [Date]", STable, DS)
        If DS.Tables(STable).Rows.Count > 0 Then
            F_Date = CDate(DS.Tables(STable).Rows(0)("Date").ToString) : T_Date = CDate(DS.Tables(STable).Rows(DS.Tables(STable).Rows.Count - 1)("Date").ToString)
        Else
            F_Date = Now.Date : T_Date = Now.Date
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same as Get_Dates but for a named date column and a filter. SWhere is pasted straight after
    ''' the table name, so it must be empty or start with a space and WHERE, for example " Where
    ''' [Kind] = 1".
    ''' </summary>
    Public Sub Get_Dates_As_Name(ByRef F_Date As Date, ByRef T_Date As Date, ByVal STable As String, ByVal SS_Date As String, ByVal SWhere As String)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM " & STable & SWhere & " Order By [" & SS_Date & "]", STable, DS)
        If DS.Tables(STable).Rows.Count > 0 Then
            F_Date = CDate(DS.Tables(STable).Rows(0)(SS_Date).ToString) : T_Date = CDate(DS.Tables(STable).Rows(DS.Tables(STable).Rows.Count - 1)(SS_Date).ToString)
        Else
            F_Date = Now.Date : T_Date = Now.Date
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Returns the price of product CodeB for unit SType and price list TSale, converted from the
    ''' product's own currency into the invoice currency whose rate is SolM, then rounded to
    ''' Users_Digits places. A TSale that matches no case leaves the price at 0.
    ''' </summary>
    Public Function Get_Price(ByVal CodeB As String, ByVal SType As String, ByVal TSale As String, _
                              ByVal SolM As Double, ByVal Money As String, ByVal Ok As Boolean) As Double
        On Error Resume Next
        Dim NumTy As String = "", TSolM As Double = SolM : Get_Price = 0
        ' Code relies on this product row being found; the Stock_A rows stay loaded until the
        ' DS.Clear below because every later step reads them.
        Read_To_DataSet("Select * FROM [Stock_A] Where [Code] = '" & SqlText(CodeB) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows(0)("Money").ToString <> Money Then
            ' Ok takes the other currency's rate from the currency table ACC_Y. Otherwise it takes
            ' the rate from the Stock_D row with an empty CodeB for the current invoice t_NumInv,
            ' the invoice's own currency row. If no rate is found, TSolM keeps SolM and the factor
            ' below becomes 1.
            If Ok Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("Stock_A").Rows(0)("Money").ToString) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    TSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString)
                End If
                ' Only the ACC_Y table is cleared, not DS, so the product row in Stock_A survives
                ' for the price lookup.
                DS.Tables("ACC_Y").Clear()
            Else
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & SqlText(DS.Tables("Stock_A").Rows(0)("Money").ToString) & "' And [NumInv] = " & t_NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    TSolM = CDbl(DS.Tables("Stock_D").Rows(0)("SolM").ToString)
                End If
                DS.Tables("Stock_D").Clear()
            End If
        End If
        ' Users_Check(33) sets which way the rates divide. Example: product currency rate 1500,
        ' invoice rate 1: with the flag on the factor is 1500; with it off it is 1/1500, rounded
        ' to 5 places as 0.00067.
        If Users_Check(33) Then
            TSolM = Math.Round(TSolM / SolM, 5)
        Else
            TSolM = Math.Round(SolM / TSolM, 5)
        End If
        ' NumTy is "1" when SType is the product's second unit (Type2) and "0" otherwise, and it
        ' becomes the middle digit of the column name.
        If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
            NumTy = "1"
        Else
            NumTy = "0"
        End If
        Select Case TSale
            Case "آخر سعر شراء", "Last Purchases Price"
                ' Column names join the list kind, the unit digit and the list slot; for example
                ' Takeaway Price for the second unit reads Sale12, and Last Cost Price for the
                ' first reads Pur02.
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "1").ToString)
            Case "آخر سعر تكلفة", "Last Cost Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "2").ToString)
            Case "أعلى سعر تكلفة", "Maximum Cost Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "3").ToString)
            Case "وسطي التكلفة", "Average Cost"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "4").ToString)
            Case "أدنى سعر تكلفة", "Minimum Cost Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "5").ToString)
            Case "سعر تكلفة ثابت", "Fixed Cost Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Pur" & NumTy & "6").ToString)
            Case "مبيع طاولة", "Eat in Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "1").ToString)
            Case "مبيع سفري", "Takeaway Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "2").ToString)
            Case "مبيع توصيل", "Delivery Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "3").ToString)
            Case "مبيع خاص 1", "Special Price 1"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "4").ToString)
            Case "مبيع خاص 2", "Special Price 2"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "5").ToString)
            ' An empty TSale falls into this case, so Special Price 3 is the default list.
            Case "مبيع خاص 3", "", "Special Price 3"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("Sale" & NumTy & "6").ToString)
            Case "آخر سعر مبيع", "آخر سعر", "Last Price", "Last Sale Price"
                ' The last, highest, lowest and average sale columns are numbered 1 and 2 rather
                ' than 0 and 1, hence NumTy + 1.
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("LSale" & ((CDbl(NumTy)) + 1)).ToString)
            Case "أعلى سعر مبيع", "Maximum Sale Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("OSale" & ((CDbl(NumTy)) + 1)).ToString)
            Case "أدنى سعر مبيع", "Minimum Sale Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("WSale" & ((CDbl(NumTy)) + 1)).ToString)
            Case "وسطي سعر المبيع", "Average Sale Price"
                Get_Price = CDbl(DS.Tables("Stock_A").Rows(0)("ASale" & ((CDbl(NumTy)) + 1)).ToString)
        End Select
        DS.Clear()
        ' Example: Sale02 = 10 with a factor of 1500 and Users_Digits = 2 gives 15000.
        Get_Price = Math.Round(Get_Price * TSolM, Users_Digits)
    End Function
    ''' <summary>
    ''' For the Last Price list with a known customer code SCode, returns the unit price of that
    ''' customer's most recent Stock_D line for this product, unit and currency, without currency
    ''' conversion. In every other case, including no earlier sale, it defers to Get_Price.
    ''' </summary>
    Public Function Get_UPrice(ByVal CodeB As String, ByVal SCode As String, ByVal SType As String, ByVal TSale As String, ByVal SolM As Double, ByVal Money As String, ByVal Ok As Boolean) As Double
        On Error Resume Next
        ' Only the exact labels Last Price or its Arabic form take this path; Last Sale Price goes
        ' straight to Get_Price.
        If (TSale = "آخر سعر" Or TSale = "Last Price") And SCode <> "" Then
            Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & SqlText(SCode) & "' And [CodeB] = '" & SqlText(CodeB) & "' And [Type] = '" & SqlText(SType) & "' And [Money] = '" & SqlText(Money) & "' Order By [Date] DESC", "Stock_D", DS)
            If DS.Tables("Stock_D").Rows.Count > 0 Then
                Get_UPrice = CDbl(DS.Tables("Stock_D").Rows(0)("UPrice").ToString) : DS.Clear()
            Else
                ' DS is cleared before Get_Price runs so that routine starts from an empty shared
                ' set.
                DS.Clear() : Get_UPrice = Get_Price(CodeB, SType, TSale, SolM, Money, Ok)
            End If
        Else
            Get_UPrice = Get_Price(CodeB, SType, TSale, SolM, Money, Ok)
        End If
    End Function
    ''' <summary>
    ''' Fills the combo box with the distinct values of one field; Group By removes duplicates. The
    ''' box is emptied first.
    ''' </summary>
    Public Sub Read_Text(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String)
        Read_To_DataSet("SELECT [" & FieldName & "] FROM " & STable & " Group By [" & FieldName & "]", STable, DS)
        Text.Items.Clear()
        For I As Integer = 0 To DS.Tables(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables(STable).Rows(I)(FieldName).ToString)
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same as Read_Text with a filter; SWhere must be empty or begin with a space and WHERE, since
    ''' it sits between the table name and Group By.
    ''' </summary>
    Public Sub Read_Text_Where(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String, ByVal SWhere As String)
        Read_To_DataSet("SELECT [" & FieldName & "] FROM " & STable & SWhere & " Group By [" & FieldName & "]", STable, DS)
        Text.Items.Clear()
        For I As Integer = 0 To DS.Tables(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables(STable).Rows(I)(FieldName).ToString)
        Next
        DS.Clear()
    End Sub
    Public Sub Read_Mensure(ByRef Mensure As ComboBox)
        Read_To_DataSet("SELECT * FROM [ACC_Z] Order By [Ras]", "ACC_Z", DS)
        ' The leading empty entry lets the user choose no unit, so unit names start at index 1.
        Mensure.Items.Clear() : Mensure.Items.Add("")
        For I As Integer = 0 To DS.Tables("ACC_Z").Rows.Count - 1
            Mensure.Items.Add(DS.Tables("ACC_Z").Rows(I)("Ras").ToString)
        Next
        DS.Clear()
    End Sub
    Public Sub Read_Group(ByRef SGroup As ComboBox)
        Read_To_DataSet("SELECT * FROM [Stock_W] Order By [Name]", "Stock_W", DS)
        SGroup.Items.Clear()
        For I As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
            SGroup.Items.Add(DS.Tables("Stock_W").Rows(I)("Name").ToString)
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Store names come sorted by name; the box is rebuilt from scratch on each call.
    ''' </summary>
    Public Sub Read_Stock(ByRef Stock As ComboBox)
        Read_To_DataSet("SELECT * FROM [Stock_V] Order By [Name]", "Stock_V", DS)
        Stock.Items.Clear()
        For I As Integer = 0 To DS.Tables("Stock_V").Rows.Count - 1
            Stock.Items.Add(DS.Tables("Stock_V").Rows(I)("Name").ToString)
        Next
        DS.Clear()
    End Sub
    Public Sub Read_SMoney(ByRef SMoney As ComboBox)
        Read_To_DataSet("SELECT * FROM [ACC_Y] Order By [Number]", "ACC_Y", DS)
        SMoney.Items.Clear()
        For I As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables("ACC_Y").Rows(I)("Money").ToString)
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' The three boxes are filled in step from the same rows, so index i in each one refers to the
    ''' same currency: its name, RMoney and rate SolM.
    ''' </summary>
    Public Sub Read_Money(ByRef SMoney As ComboBox, ByRef RMoney As ListBox, ByRef SolM As ListBox)
        Read_To_DataSet("SELECT * FROM [ACC_Y] Order By [Number]", "ACC_Y", DS)
        SMoney.Items.Clear() : RMoney.Items.Clear() : SolM.Items.Clear()
        For I As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables("ACC_Y").Rows(I)("Money").ToString)
            RMoney.Items.Add(DS.Tables("ACC_Y").Rows(I)("RMoney").ToString)
            SolM.Items.Add(DS.Tables("ACC_Y").Rows(I)("SolM").ToString)
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the two units of one product, Type1 at index 0 and Type2 at index 1. The box is left
    ''' empty when the code is not found.
    ''' </summary>
    Public Sub Read_Type(ByRef SType As ComboBox, ByVal SCode As String)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(SCode) & "'", "Stock_A", DS)
        SType.Items.Clear()
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            SType.Items.Add(DS.Tables("Stock_A").Rows(0)("Type1").ToString)
            SType.Items.Add(DS.Tables("Stock_A").Rows(0)("Type2").ToString)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Builds the combined set of unit names used by any product: all distinct Type1 values, then
    ''' each distinct Type2 value not already listed.
    ''' </summary>
    Public Sub Read_SType(ByRef SType As ComboBox)
        On Error Resume Next
        Read_To_DataSet("SELECT [Type1] FROM [Stock_A] Group By [Type1]", "Stock_A", DS)
        SType.Items.Clear()
        For I As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
            SType.Items.Add(DS.Tables("Stock_A").Rows(I)("Type1").ToString)
        Next
        DS.Clear()
        Read_To_DataSet("SELECT [Type2] FROM [Stock_A] Group By [Type2]", "Stock_A", DS)
        For I As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
            ' PassGo is a shared flag defined outside this module, reused here as the
            ' not-yet-listed marker and left changed after the call.
            PassGo = True
            For II As Integer = 0 To SType.Items.Count - 1
                ' Items are compared as exact strings, so names that differ only in case or
                ' spacing are both kept.
                If SType.Items(II) = DS.Tables("Stock_A").Rows(I)("Type2").ToString Then
                    PassGo = False
                    Exit For
                End If
            Next
            If PassGo Then SType.Items.Add(DS.Tables("Stock_A").Rows(I)("Type2").ToString)
        Next
        DS.Clear()
    End Sub
    Public Sub Read_MOfPay(ByRef ACombo1 As ComboBox)
        ACombo1.Items.Clear()
        ACombo1.Items.Add(" Cheques") : ACombo1.Items.Add("Cash") : ACombo1.Items.Add("Bank")
    End Sub
    ''' <summary>
    ''' The box starts with an empty entry, then one entry per installed printer in system order.
    ''' </summary>
    Public Sub Read_Printer(ByRef Kind As ComboBox)
        Dim sPrinters As String
        Kind.Items.Clear()
        Kind.Items.Add("")
        If Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            For Each sPrinters In Drawing.Printing.PrinterSettings.InstalledPrinters
                Kind.Items.Add(sPrinters)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets the shared SPrice1 and SPrice2 to the Stock_A price column names of the chosen list for
    ''' the first and second unit, for example Sale02 and Sale12 for Takeaway Price. This follows
    ''' the same naming as Get_Price and adds the two opening-period lists, which use PurF columns.
    ''' An unmatched label leaves both values as they were.
    ''' </summary>
    Public Sub Get_Prices(ByRef SalePrice As String)
        Select Case SalePrice
            Case "مبيع طاولة", "Eat in Price"
                SPrice1 = "Sale01" : SPrice2 = "Sale11"
            Case "مبيع سفري", "Takeaway Price"
                SPrice1 = "Sale02" : SPrice2 = "Sale12"
            Case "مبيع توصيل", "Delivery Price"
                SPrice1 = "Sale03" : SPrice2 = "Sale13"
            Case "مبيع خاص 1", "Special Price 1"
                SPrice1 = "Sale04" : SPrice2 = "Sale14"
            Case "مبيع خاص 2", "Special Price 2"
                SPrice1 = "Sale05" : SPrice2 = "Sale15"
            Case "مبيع خاص 3", "", "Special Price 3"
                SPrice1 = "Sale06" : SPrice2 = "Sale16"
            Case "آخر سعر مبيع", "آخر سعر", "Last Price", "Last Sale Price"
                SPrice1 = "LSale1" : SPrice2 = "LSale2"
            Case "أعلى سعر مبيع", "Maximum Sale Price"
                SPrice1 = "OSale1" : SPrice2 = "OSale2"
            Case "وسطي سعر المبيع", "Average Sale Price"
                SPrice1 = "ASale1" : SPrice2 = "ASale2"
            Case "أدنى سعر مبيع", "Minimum Sale Price"
                SPrice1 = "WSale1" : SPrice2 = "WSale2"
            Case "آخر سعر شراء", "Last Purchases Price"
                SPrice1 = "Pur01" : SPrice2 = "Pur11"
            Case "آخر سعر تكلفة", "Last Cost Price"
                SPrice1 = "Pur02" : SPrice2 = "Pur12"
            Case "أعلى سعر تكلفة", "Maximum Cost Price"
                SPrice1 = "Pur03" : SPrice2 = "Pur13"
            Case "وسطي التكلفة", "Average Cost"
                SPrice1 = "Pur04" : SPrice2 = "Pur14"
            Case "أدنى سعر تكلفة", "Minimum Cost Price"
                SPrice1 = "Pur05" : SPrice2 = "Pur15"
            Case "سعر تكلفة ثابت", "Fixed Cost Price"
                SPrice1 = "Pur06" : SPrice2 = "Pur16"
            Case "شراء أول المدة", "Opening Purchase Price"
                SPrice1 = "PurF11" : SPrice2 = "PurF21"
            Case "تكلفة أول المدة", "Opening Cost Price"
                SPrice1 = "PurF12" : SPrice2 = "PurF22"
        End Select

    End Sub
    ''' <summary>
    ''' Rebuilds the price-list choices from the user's permissions: Users_CheckL(18) adds the sale
    ''' lists and Users_CheckL(17) adds the purchase and cost lists, in the current language. With
    ''' neither permission the box ends up empty. The labels are the same strings Get_Price and
    ''' Get_Prices switch on, so editing one text means editing all three.
    ''' </summary>
    Public Sub Read_TSale(ByRef Combo1 As ComboBox)
        Combo1.Items.Clear()
        If Users_CheckL(18) Then
            If xLang = 0 Then
                Combo1.Items.Add("مبيع طاولة")
                Combo1.Items.Add("مبيع سفري")
                Combo1.Items.Add("مبيع توصيل")
                Combo1.Items.Add("مبيع خاص 1")
                Combo1.Items.Add("مبيع خاص 2")
                Combo1.Items.Add("مبيع خاص 3")
                Combo1.Items.Add("آخر سعر")
                Combo1.Items.Add("آخر سعر مبيع")
                Combo1.Items.Add("أعلى سعر مبيع")
                Combo1.Items.Add("أدنى سعر مبيع")
                Combo1.Items.Add("وسطي سعر المبيع")
            Else
                Combo1.Items.Add("Eat in Price")
                Combo1.Items.Add("Takeaway Price")
                Combo1.Items.Add("Delivery Price")
                Combo1.Items.Add("Special Price 1")
                Combo1.Items.Add("Special Price 2")
                Combo1.Items.Add("Special Price 3")
                Combo1.Items.Add("Last Price")
                Combo1.Items.Add("Last Sale Price")
                Combo1.Items.Add("Maximum Sale Price")
                Combo1.Items.Add("Minimum Sale Price")
                Combo1.Items.Add("Average Sale Price")
            End If
        End If
        If Users_CheckL(17) Then
            If xLang = 0 Then
                Combo1.Items.Add("آخر سعر شراء")
                Combo1.Items.Add("آخر سعر تكلفة")
                Combo1.Items.Add("أعلى سعر تكلفة")
                Combo1.Items.Add("وسطي التكلفة")
                Combo1.Items.Add("أدنى سعر تكلفة")
                Combo1.Items.Add("سعر تكلفة ثابت")
                Combo1.Items.Add("شراء أول المدة")
                Combo1.Items.Add("تكلفة أول المدة")
            Else
                Combo1.Items.Add("Last Purchases Price")
                Combo1.Items.Add("Last Cost Price")
                Combo1.Items.Add("Maximum Cost Price")
                Combo1.Items.Add("Average Cost")
                Combo1.Items.Add("Minimum Cost Price")
                Combo1.Items.Add("Fixed Cost Price")
                Combo1.Items.Add("Opening Purchase Price")
                Combo1.Items.Add("Opening Cost Price")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends, without clearing the box, every account that shares a parent (CodeR) with the
    ''' user's account Users_Code1. It then appends the siblings of Users_Code5 when Users_Text05 is
    ''' set. Accounts flagged NoName are skipped, and each entry is the code followed by the name,
    ''' cut to 20 characters.
    ''' </summary>
    Public Sub Add_TPay(ByRef TPay As ComboBox)
        On Error Resume Next
        tCodeR = ""
        If Users_Code1 <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(Users_Code1) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString : DS.Clear()
                Read_To_DataSet("SELECT * FROM ACC_A Where [CodeR] = '" & SqlText(tCodeR) & "' Order By [Code]", "ACC_A", DS)
                For I As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    If Not CBool(DS.Tables("ACC_A").Rows(I)("NoName").ToString) Then TPay.Items.Add(Mid(DS.Tables("ACC_A").Rows(I)("Code").ToString & DS.Tables("ACC_A").Rows(I)("Name").ToString, 1, 20))
                Next
            End If : DS.Clear()
        End If
        If Users_Text05 <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(Users_Code5) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Comparing with the parent already listed keeps the same sibling group from being
                ' added twice when both user accounts share a parent.
                If tCodeR <> DS.Tables("ACC_A").Rows(0)("CodeR").ToString Then
                    tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString : DS.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [CodeR] = '" & SqlText(tCodeR) & "' Order By [Code]", "ACC_A", DS)
                    For I As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                        If Not CBool(DS.Tables("ACC_A").Rows(I)("NoName").ToString) Then TPay.Items.Add(Mid(DS.Tables("ACC_A").Rows(I)("Code").ToString & DS.Tables("ACC_A").Rows(I)("Name").ToString, 1, 20))
                    Next
                End If
            End If : DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns the current quantity of a product in one store for the given unit, rounded to
    ''' Users_Digits places. A unit matching neither Type1 nor Type2 leaves the Double result at its
    ''' default 0, as does a missing product/store row.
    ''' </summary>
    Public Function Read_Balance(ByVal SCode As String, ByVal Stock As String, ByVal SType As String) As Double
        On Error Resume Next
        Read_To_DataSet("SELECT [Type1], [SNumNow1], [Type2], [SNumNow2] FROM [Stock_1] Where [Code] = '" & SqlText(SCode) & "' And [Stock] = '" & SqlText(Stock) & "'", "Stock_1", DS)
        If DS.Tables("Stock_1").Rows.Count > 0 Then
            If DS.Tables("Stock_1").Rows(0)("Type1").ToString = SType Then
                Read_Balance = Math.Round(Val(DS.Tables("Stock_1").Rows(0)("SNumNow1").ToString), Users_Digits)
            ElseIf DS.Tables("Stock_1").Rows(0)("Type2").ToString = SType Then
                Read_Balance = Math.Round(Val(DS.Tables("Stock_1").Rows(0)("SNumNow2").ToString), Users_Digits)
            End If
        Else
            Read_Balance = 0
        End If
        ' Only the Stock_1 table is cleared here, not the whole DS.
        DS.Tables("Stock_1").Clear()
    End Function
    ''' <summary>
    ''' Returns the product's English name and GNum, or an empty name and 0 when the code is not
    ''' found.
    ''' </summary>
    Public Sub Read_NameE(ByVal SCode As String, ByRef NameE As String, ByRef GNum As Integer)
        On Error Resume Next
        Read_To_DataSet("SELECT [NameE], [GNum] FROM [Stock_A] Where [Code] = '" & SqlText(SCode) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            GNum = CInt(DS.Tables("Stock_A").Rows(0)("GNum").ToString) : NameE = DS.Tables("Stock_A").Rows(0)("NameE").ToString
        Else
            NameE = ""
            GNum = 0
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Maps a fixed Arabic label to its English form and returns an empty string for any label not
    ''' listed. Queries in this module match stored labels against either the Arabic or the ...E
    ''' column, so both forms must stay in step with To_Arabic.
    ''' </summary>
    Public Function To_English(ByVal SS As String) As String
        Select Case SS
            Case "بلا"
                Return "None"
            Case "الزبائن"
                Return "Customers"
            Case "الموردون"
                Return "Suppliers"
            Case "العملاء المختلفة"
                Return "Other Clients"

            Case "التشغيل"
                Return "Operating Account"
            Case "المتاجرة"
                Return "Trading Account"
            Case "الأرباح والخسائر"
                Return "Gains & Losses"
            Case "الميزانية"
                Return "Balance Sheet"
            Case "قائمة الدخل"
                Return "Income Statement"

            Case "رئيسي"
                Return "Main"
            Case "فرعي"
                Return "Part"
            Case "مرحل"
                Return "Confirm"
            Case "غير مرحل"
                Return "Draft"

            Case "مبيع طاولة"
                Return "Eat in Price"
            Case "مبيع سفري"
                Return "Takeaway Price"
            Case "مبيع توصيل"
                Return "Delivery Price"
            Case "مبيع خاص 1"
                Return "Special Price 1"
            Case "مبيع خاص 2"
                Return "Special Price 2"
            Case "مبيع خاص 3"
                Return "Special Price 3"

            Case "آخر سعر"
                Return "Last Price"
            Case "وسطي التكلفة"
                Return "Average Cost"
            Case "آخر سعر شراء"
                Return "Last Purchases Price"
            Case "آخر سعر تكلفة"
                Return "Last Cost Price"
            Case "سعر تكلفة ثابت"
                Return "Fixed Cost Price"
            Case "أعلى سعر تكلفة"
                Return "Maximum Cost Price"
            Case "أدنى سعر تكلفة"
                Return "Minimum Cost Price"
            Case "آخر سعر مبيع"
                Return "Last Sale Price"
            Case "أعلى سعر مبيع"
                Return "Maximum Sale Price"
            Case "أدنى سعر مبيع"
                Return "Minimum Sale Price"
            Case "وسطي سعر المبيع"
                Return "Average Sale Price"

            Case "نقدي"
                Return "Cash"
            Case "مسبق الدفع"
                Return "Prepaid"
            Case "على الحساب"
                Return "Credit"

            Case "مخزنية"
                Return "Stock"
            Case "لامخزنية"
                Return "Unstock"

            Case "مدين"
                Return "Debit"
            Case "دائن"
                Return "Credit"

            Case "سند قيد"
                Return "Journal Voucher"
            Case "سند نقدي"
                Return "Cash Voucher"
            Case "إيصال قبض"
                Return "Receipt Voucher"
            Case "إيصال دفع"
                Return "Payment Voucher"

            Case "أول المدة"
                Return "Opening Inventory"

            Case "مبيعات"
                Return "Sales"
            Case "مر.مبيعات"
                Return "Returned Sales"
            Case "مشتريات"
                Return "Purchases"
            Case "مر.مشتريات"
                Return "Returned Purchases"
            Case "إخراج"
                Return "Products Out"
            Case "مر.إخراج"
                Return "Returned Out"
            Case "إدخال"
                Return "Products In"
            Case "إخراج أمانات"
                Return "Secretariats Out"
            Case "إدخال أمانات"
                Return "Secretariats In"

            Case "مبيعات نقدية"
                Return "Cash Sales"
            Case "مر.مبيعات نقدية"
                Return "Returned Cash Sales"
            Case "نقاط البيع"
                Return "POS Cash"

            Case "فاتورة شراء"
                Return "Purchase Invoice"
            Case "فاتورة مصروف"
                Return "Expenses Invoice"
            Case "مرتجع شراء"
                Return "Purchase Return"
            Case "طلب شراء"
                Return "Purchase Order"
            Case "عرض سعر"
                Return "Quote"
            Case "تجميع"
                Return "Collection Of Items"
            Case "تفكيك"
                Return "Dismantling Items"
            Case "تصحيح"
                Return "Correction Items"
            Case "نموذج صنع"
                Return "Produce Sample"
            Case "مناقلة"
                Return "Transfers Of Items"

            Case "أسبوعي"
                Return "Weekly"
            Case "شهري"
                Return "Monthly"
            Case "وردية 1"
                Return "Shift 1"
            Case "وردية 2"
                Return "Shift 2"
            Case "وردية 3"
                Return "Shift 3"
            Case "ترحيل أجور"
                Return "Credit Wages"
            Case "تسديد رواتب"
                Return "Pay Wages"
            Case "سلفة"
                Return "Advances"

            Case "السبت"
                Return "Saturday"
            Case "الأحد"
                Return "Sunday"
            Case "الإثنين"
                Return "Monday"
            Case "الثلاثاء"
                Return "Tuesday"
            Case "الأربعاء"
                Return "Wednesday"
            Case "الخميس"
                Return "Thursday"
            Case "الجمعة"
                Return "Friday"

            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Inverse of To_English for the same labels, and it also returns an empty string for anything
    ''' not listed.
    ''' </summary>
    Public Function To_Arabic(ByVal SS As String) As String
        Select Case SS
            Case "None"
                Return "بلا"
            Case "Customers"
                Return "الزبائن"
            Case "Suppliers"
                Return "الموردون"
            Case "Other Clients"
                Return "العملاء المختلفة"

            Case "Operating Account"
                Return "التشغيل"
            Case "Trading Account"
                Return "المتاجرة"
            Case "Gains & Losses"
                Return "الأرباح والخسائر"
            Case "Balance Sheet"
                Return "الميزانية"
            Case "Income Statement"
                Return "قائمة الدخل"

            Case "Main"
                Return "رئيسي"
            Case "Part"
                Return "فرعي"
            Case "Confirm"
                Return "مرحل"
            Case "Draft"
                Return "غير مرحل"

            Case "Eat in Price"
                Return "مبيع طاولة"
            Case "Takeaway Price"
                Return "مبيع سفري"
            Case "Delivery Price"
                Return "مبيع توصيل"
            Case "Special Price 1"
                Return "مبيع خاص 1"
            Case "Special Price 2"
                Return "مبيع خاص 2"
            Case "Special Price 3"
                Return "مبيع خاص 3"

            Case "Last Price"
                Return "آخر سعر"
            Case "Average Cost"
                Return "وسطي التكلفة"
            Case "Last Purchases Price"
                Return "آخر سعر شراء"
            Case "Last Cost Price"
                Return "آخر سعر تكلفة"
            Case "Fixed Cost Price"
                Return "سعر تكلفة ثابت"
            Case "Maximum Cost Price"
                Return "أعلى سعر تكلفة"
            Case "Minimum Cost Price"
                Return "أدنى سعر تكلفة"
            Case "Last Sale Price"
                Return "آخر سعر مبيع"
            Case "Maximum Sale Price"
                Return "أعلى سعر مبيع"
            Case "Minimum Sale Price"
                Return "أدنى سعر مبيع"
            Case "Average Sale Price"
                Return "وسطي سعر المبيع"

            Case "Cash"
                Return "نقدي"
            Case "Prepaid"
                Return "مسبق الدفع"
            Case "Credit"
                Return "على الحساب"

            Case "Stock"
                Return "مخزنية"
            Case "Unstock"
                Return "لامخزنية"

            Case "Debit"
                Return "مدين"
            ' Never reached: "Credit" is the on-account payment above. The customer and employee
            ' cards (FrmANE5, FrmENE1) write دائن for a credit balance themselves.
            Case "Credit"
                Return "دائن"

            Case "Journal Voucher"
                Return "سند قيد"
            Case "Cash Voucher"
                Return "سند نقدي"
            Case "Receipt Voucher"
                Return "إيصال قبض"
            Case "Payment Voucher"
                Return "إيصال دفع"

            Case "Opening Inventory"
                Return "أول المدة"

            Case "Sales"
                Return "مبيعات"
            Case "Returned Sales"
                Return "مر.مبيعات"
            Case "Purchases"
                Return "مشتريات"
            Case "Returned Purchases"
                Return "مر.مشتريات"
            Case "Products Out"
                Return "إخراج"
            Case "Returned Out"
                Return "مر.إخراج"
            Case "Products In"
                Return "إدخال"
            Case "Secretariats Out"
                Return "إخراج أمانات"
            Case "Secretariats In"
                Return "إدخال أمانات"

            Case "Cash Sales"
                Return "مبيعات نقدية"
            Case "Returned Cash Sales"
                Return "مر.مبيعات نقدية"
            Case "POS Cash"
                Return "نقاط البيع"

            Case "Purchase Invoice"
                Return "فاتورة شراء"
            Case "Expenses Invoice"
                Return "فاتورة مصروف"
            Case "Purchase Return"
                Return "مرتجع شراء"
            Case "Purchase Order"
                Return "طلب شراء"
            Case "Quote"
                Return "عرض سعر"
            Case "Collection Of Items"
                Return "تجميع"
            Case "Dismantling Items"
                Return "تفكيك"
            Case "Correction Items"
                Return "تصحيح"
            Case "Produce Sample"
                Return "نموذج صنع"
            Case "Transfers Of Items"
                Return "مناقلة"

            Case "Weekly"
                Return "أسبوعي"
            Case "Monthly"
                Return "شهري"
            Case "Shift 1"
                Return "وردية 1"
            Case "Shift 2"
                Return "وردية 2"
            Case "Shift 3"
                Return "وردية 3"
            Case "Credit Wages"
                Return "ترحيل أجور"
            Case "Pay Wages"
                Return "تسديد رواتب"
            Case "Advances"
                Return "سلفة"

            Case "Saturday"
                Return "السبت"
            Case "Sunday"
                Return "الأحد"
            Case "Monday"
                Return "الإثنين"
            Case "Tuesday"
                Return "الثلاثاء"
            Case "Wednesday"
                Return "الأربعاء"
            Case "Thursday"
                Return "الخميس"
            Case "Friday"
                Return "الجمعة"

            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the text after the first "=" in S, or an empty string when S has none. For example
    ''' "a=b=c" gives "b=c".
    ''' </summary>
    Public Function CutS(ByVal S As String) As String
        On Error Resume Next
        CutS = "" : For I As Integer = 1 To Len(S)
            If Mid(S, I, 1) = "=" Then
                CutS = Mid(S, I + 1, Len(S) - I) : I = Len(S)
            End If
        Next
    End Function
End Module
