' Builds a running statement for one account code into a new table of a Jet temp database, then
' opens FrmENE2. Load fills the currency list and two checked lists of entry kinds, and a typed or
' searched code is looked up in ACC_B. CmdOk runs MoveAC, which loads ACC_D_E entries under the
' chosen filters and sums the entries before the range onto FRased to get an opening balance.
' MoveAC then calls Add_To_Ti once per row, and Add_To_Ti carries that balance forward in the
' shared field Rased. When Check19 is ticked, MoveAC also walks a chain of older databases into a
' second table and renumbers it.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class FrmEAE2
    ''' <summary>
    ''' Extra SQL conditions appended after the CCode test of every ACC_D_E query in MoveAC; each
    ''' piece starts with " And ", and the text is emptied at the start of each run.
    ''' </summary>
    Dim S3 As String
    Dim IsLast As Boolean
    ''' <summary>
    ''' Set by CmdOk_Click only while MoveAC runs, so a click that arrives through DoEvents during
    ''' the build is ignored.
    ''' </summary>
    Dim IsBuilding As Boolean

    ''' <summary>
    ''' Scratch DataSet whose named tables (ACC_B, Emp_B, Emp_C) are filled by the read helpers and
    ''' cleared right after each use.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' DT1 holds every entry of the account and is used only to total the balance before the first
    ''' statement row; DT2 holds the entries that become statement rows.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable

    ''' <summary>
    ''' Number of the account row in ACC_B, or 0 when no allowed account matches; it is stored in
    ''' NCustomer and handed on as T_NumRec.
    ''' </summary>
    Dim NumCode As Integer
    ''' <summary>
    ''' Value written to Number: incremented before each row, so numbering starts at 1, and reset at
    ''' the start of each run and for each older database.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' FRased is the FRased column of the account and seeds Rased; Rased is the running balance,
    ''' written as "Debit" when positive and "Credit" with its absolute value when negative.
    ''' </summary>
    Dim FRased, Rased As Double
    ''' <summary>
    ''' Conversion ratio applied to an entry whose E_Money differs from the selected currency.
    ''' </summary>
    Dim R1 As Double
    ''' <summary>
    ''' ADODB recordset on the temp table being filled; Add_To_Ti appends to it, so it must be open
    ''' before any call.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden lists kept at the same index as SMoney, so a currency choice can look up its RMoney
    ''' and SolM values.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling quotes, so O'Neil becomes O''Neil;
    ''' on MySQL, backslashes are doubled first. Nothing gives an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sam 0 writes the opening-balance row from the current Rased. Sam 1 writes DT2 row X and adds
    ''' its amount to Rased, so rows must be passed in query order for the balance column to run
    ''' correctly. Other Sam values write nothing. Old only chooses the helper that reads Emp_B and
    ''' Emp_C. Under On Error Resume Next, a failing assignment is skipped and Update still runs.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()
                CN = CN + 1

                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""

                .Fields("NoInv").Value = ""
                ' The opening row always gets Code 20 and the date of the range start.
                .Fields("Code").Value = 20
                .Fields("Date").Value = FDate.Value

                ' The zero defaults stay in place when Rased is exactly 0; otherwise one branch
                ' below fills the side that matches the sign. Example: Rased -150.456 with
                ' Users_Digits 2 gives Credit, Daen 150.46 and Rased 150.46.
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""

                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If

                ' The opening row carries the currency exactly as selected, including "Different".
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                .Fields("NoteA").Value = "Open Balance"
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("NumCodeA").Value = 0
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SSend").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 0
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = 0
                .Fields("IsView").Value = False
                .Fields("IsInvoice").Value = False
                .Update()
                Me.Text = "Individual Account ..." & CN
            ElseIf Sam = 1 Then
                .AddNew()

                CN = CN + 1
                .Fields("Number").Value = CN
                ' NumInv falls back to the entry's own Number when its NumInv is 0. Example:
                ' NumInv 0 and Number 57 store 57.
                .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                If DT2.Rows(X).Item("NumInv").ToString = 0 Then
                    .Fields("NumInv").Value = DT2.Rows(X).Item("Number").ToString
                Else
                    .Fields("NumInv").Value = DT2.Rows(X).Item("NumInv").ToString
                End If
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                .Fields("Code").Value = DT2.Rows(X).Item("Code").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString

                ' In the same currency, the amounts are added to Rased and stored unchanged.
                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + CDbl(DT2.Rows(X).Item("E_Maden").ToString) - CDbl(DT2.Rows(X).Item("E_Daen").ToString)
                    .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' With Users_Check(33) set, R1 is E_SolM / SolM; otherwise it is SolM /
                    ' E_SolM. Example: E_SolM 3.75, SolM 1 and the flag set give R1 3.75, so a
                    ' debit of 100 adds 375 to Rased.
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X).Item("E_SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X).Item("E_SolM").ToString)
                    End If
                    Rased = Rased + (CDbl(DT2.Rows(X).Item("E_Maden").ToString) - CDbl(DT2.Rows(X).Item("E_Daen").ToString)) * R1
                    ' With "Different" chosen, the stored row keeps its own amounts and currency,
                    ' while Rased still moves by the converted amount. Otherwise the amounts are
                    ' converted, rounded and labelled with the selected currency. Rased itself is
                    ' never rounded; only the stored column is.
                    If SMoney.Text = "Different" Then
                        .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                        .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                    Else
                        .Fields("Maden").Value = Math.Round(CDbl(DT2.Rows(X).Item("E_Maden").ToString) * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(CDbl(DT2.Rows(X).Item("E_Daen").ToString) * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                ' These columns hold the cumulative balance after this row, not the row's own
                ' amount.
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""

                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                .Fields("NumCodeA").Value = DT2.Rows(X).Item("NumCode").ToString
                .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SSend").Value = DT2.Rows(X).Item("SSendE").ToString
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("IsView").Value = False
                .Fields("IsInvoice").Value = False

                ' For Codes 11, 12 and 13, the row is enriched from Emp_B by NumInv and from Emp_C
                ' by NumInv and account code. The VAT, Qty, UPrice, Total and Discount columns
                ' carry SYear, SWeek, SMonth, SHour and Extra.
                If .Fields("Code").Value = 11 Or .Fields("Code").Value = 12 Or .Fields("Code").Value = 13 Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & .Fields("NumInv").Value, "Emp_B", DS)
                        Read_To_Old_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & .Fields("NumInv").Value & " And " & _
                                                              "[CCode] = '" & SqlText(SCode.Text) & "'", "Emp_C", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & .Fields("NumInv").Value, "Emp_B", DS)
                        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & .Fields("NumInv").Value & " And " & _
                                                              "[CCode] = '" & SqlText(SCode.Text) & "'", "Emp_C", DS)
                    End If
                    If DS.Tables("Emp_B").Rows.Count > 0 Then
                        .Fields("VAT").Value = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString
                        .Fields("Qty").Value = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
                        .Fields("UPrice").Value = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
                        .Fields("Total").Value = DS.Tables("Emp_C").Rows(0).Item("SHour").ToString
                        .Fields("Discount").Value = DS.Tables("Emp_C").Rows(0).Item("Extra").ToString
                    End If
                    ' Both tables are emptied so that the next row's lookup is judged only on its
                    ' own results.
                    DS.Tables("Emp_B").Clear()
                    DS.Tables("Emp_C").Clear()
                End If

                ' Entry type and document numbers are copied last, just before the row is stored.
                .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                .Fields("SNumInv").Value = ""
                .Update()
                Me.Text = "Individual Account ..." & CN
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets the counters, then creates a fresh table in Temp.mdb and opens TDataRc on it. It
    ''' builds S3, loads DT2 for the range and DT1 for all dates, and sums the entries before the
    ''' range onto FRased. It writes an opening row when that sum is non-zero, then one row per DT2
    ''' entry. The old-database pass runs last, when requested.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        S3 = ""
        CN = 0
        Rased = FRased
        ' State 1 means the connection is open; it is closed so that it can be reopened on the
        ' temp file under the startup folder.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' A new table name every run, so earlier results are not appended to.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' With Users_Check(36) false, the filter starts from the text returned by SSP(2);
        ' otherwise it starts empty.
        If Users_Check(36) = False Then
            S3 = SSP(2)
        End If

        ' An unchecked Check20 drops entries whose E_Maden plus E_Daen is zero.
        If Not Check20.Checked Then
            S3 &= " And (E_Maden + E_Daen) <> 0"
        End If
        ' An unchecked Check21 keeps only entries whose SSend equals the fixed literal.
        If Not Check21.Checked Then
            S3 &= " And SSend = " & "'" & "مرحل" & "'"
        End If

        ' Every unchecked kind in either list adds an exclusion, written into the SQL as it
        ' stands. Example: unchecking "Advances" adds " And NoInvE <> 'Advances'".
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                S3 &= " And NoInvE <> '" & List1.Items(I) & "'"
            End If
        Next I
        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then
                S3 &= " And NoInvE <> '" & List2.Items(I) & "'"
            End If
        Next I

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' The three branches differ only in date delimiters (# for Access) and in bracketed names.
        ' Dates are formatted with R_Date. The E_Date, NumB, Number, Num order fixes the order in
        ' which Rased accumulates.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) _
                                     & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = '" _
                                      & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) _
                                         & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = '" _
                                          & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) _
                                        & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And CCode = '" _
                                         & SqlText(SCode.Text) & "'" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT2.Load(MyDR)
            MyDR.Close()
        End If

        ' Same filter and order without the date limits; the result is used only to work out the
        ' opening balance.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE [CCode] = '" _
                                      & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE [CCode] = '" _
                                          & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE CCode = '" _
                                         & SqlText(SCode.Text) & "'" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' With range rows present, entries are summed until reaching the first range row's Number,
        ' so everything that sorts before the statement's first row counts. Example: FRased 500
        ' with earlier entries of +200 and -50 gives an opening Debit of 650.
        If DT2.Rows.Count > 0 Then
            For I = 0 To DT1.Rows.Count - 1
                If DT1.Rows(I).Item("Number").ToString <> DT2.Rows(0).Item("Number").ToString Then
                    If DT1.Rows(I).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + CDbl(DT1.Rows(I).Item("E_Maden").ToString) - CDbl(DT1.Rows(I).Item("E_Daen").ToString)
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT1.Rows(I).Item("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT1.Rows(I).Item("E_SolM").ToString)
                        End If
                        Rased = Rased + (CDbl(DT1.Rows(I).Item("E_Maden").ToString) - CDbl(DT1.Rows(I).Item("E_Daen").ToString)) * R1
                    End If
                Else
                    Exit For
                End If
                ' Keeps the form responsive during long loads; IsBuilding blocks a second build
                ' meanwhile.
                Application.DoEvents()
            Next I
        ElseIf DT1.Rows.Count > 0 Then
            For I = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(I).Item("E_Date").ToString) <= TDate.Value Then
                    If DT1.Rows(I).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + CDbl(DT1.Rows(I).Item("E_Maden").ToString) - CDbl(DT1.Rows(I).Item("E_Daen").ToString)
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT1.Rows(I).Item("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT1.Rows(I).Item("E_SolM").ToString)
                        End If
                        Rased = Rased + (CDbl(DT1.Rows(I).Item("E_Maden").ToString) - CDbl(DT1.Rows(I).Item("E_Daen").ToString)) * R1
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next I
        End If

        ' Emptied so that the next run's Load starts from no rows.
        DT1.Clear()

        ' A zero opening balance writes no opening row, so the first entry row gets Number 1.
        If Rased <> 0 Then Add_To_Ti(0, 0, False)

        ' Each call moves Rased on from the opening value, in query order.
        For I = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, I, False)
            Application.DoEvents()
        Next I

        ' The old-database pass reopens TDataRc on a separate table, TTi1.
        DT2.Clear()
        TDataRc.Close()

        Dim Old_DB As String, Num As Integer
        If Check19.Checked Then
            'Old D.B.
            Num = 0
            Old_DB = Users_DataBase

            ' Each database's Constants name the one before it; the loop ends on an empty name or
            ' through the failing branch below, which empties Old_DB.
            Do Until Old_DB = ""
                ' Each older database gets its own running balance starting from zero, not from
                ' the current one.
                CN = 0
                Rased = 0
                ' PassGo, read after OldGeneralConnection, decides between loading this database
                ' and ending the chain.
                OldGeneralConnection(Old_DB, False)
                If PassGo Then
                    ' TTi1 is created only on the first pass, so every older database appends to
                    ' the same table.
                    If Num = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If

                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")

                    ' Older databases are read in full, without date limits, under the same S3
                    ' filter.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE [CCode] = '" _
                                                  & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader()
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE [CCode] = '" _
                                                      & SqlText(SCode.Text) & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader()
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE CCode = '" _
                                                     & SqlText(SCode.Text) & "'" & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader()
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If

                    For I = 0 To DT2.Rows.Count - 1
                        ' Old set to True routes the Emp_B and Emp_C lookups through the
                        ' old-database reader.
                        Add_To_Ti(1, I, True)
                        Application.DoEvents()
                    Next I

                    DT2.Clear()
                    TDataRc.Close()
                    Num += 1
                    ' The first Constants row's SDataBase names the next database to visit; the
                    ' command is reused on the same connection.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read() : Old_DB = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read() : Old_DB = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read() : Old_DB = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    Old_DB = ""
                    Num -= 1
                End If
                ' All three old connections are closed on every pass, whatever the database type,
                ' before the next connection is made.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            Loop

            ' CN restarts at each database, so Number repeats once two or more were loaded. Num is N
            ' when the chain ends on an empty name (N-1 after a failure); above 0, rows are
            ' renumbered 1.. by Date, then Number.
            If Num > 0 Then
                ' Example: rows numbered 1, 2 from one database and 1, 2, 3 from the next end up
                ' numbered 1 to 5 in date order.
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                End While
                TDataRc.Close()
            End If
        End If

        ' TTi and TTi1 keep the names of the tables just filled.
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills two checked lists of entry kinds from permission checks. List1 gets only the permitted
    ''' kinds, all checked. List2 gets each listed kind, checked when permitted and unchecked
    ''' otherwise. MoveAC excludes any kind left unchecked in either list, so a kind denied here
    ''' starts excluded.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_EmpChk(31) Then
            List1.Items.Add("Credit Wages", True)
            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If
        If Users_CheckL(41) Then
            List1.Items.Add("Pay Wages", True)
            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If
        If Users_EmpChk(51) Then
            List1.Items.Add("Advances", True)
            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If
        If Users_CheckL(21) Then
            List1.Items.Add("Journal Voucher", True)
            List1.Items.Add("Cash Voucher", True)
            List2.Items.Add("Journal Voucher", True)
            List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False)
            List2.Items.Add("Cash Voucher", False)
        End If
        If Users_CheckL(31) Then
            List1.Items.Add("Receipt Voucher", True)
            List1.Items.Add("Payment Voucher", True)
            List2.Items.Add("Receipt Voucher", True)
            List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False)
            List2.Items.Add("Payment Voucher", False)
        End If
        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            ' Under Users_CheckL(121), the unchecked sales kinds are not added. If
            ' Users_CheckL(51) is set at the same time, these kinds appear in neither list and get
            ' no exclusion.
            If Users_CheckL(121) = False Then
                List2.Items.Add("Sales", False)
                List2.Items.Add("Returned Sales", False)
                List2.Items.Add("Cash Sales", False)
                List2.Items.Add("Returned Cash Sales", False)
            End If
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("Purchases", False)
                List2.Items.Add("Returned Purchases", False)
            End If
        End If
        ' With Users_CheckL(121) alone, both sales and purchase kinds are added checked to both
        ' lists.
        If Users_CheckL(121) And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)
            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Appends "Different" to SMoney, with "" and "1" at the same index in the hidden lists,
    ''' keeping all three aligned.
    ''' </summary>
    Private Sub FrmEAE2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()

        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "Different"
        SName.Text = ""
        NumCode = 0
        ' Assigning a changed code runs SCode_TextChanged, which loads the account and enables
        ' CmdOk.
        SCode.Text = tCode
    End Sub

    ''' <summary>
    ''' Try/Finally clears IsBuilding even if MoveAC throws. The form's choices are then copied into
    ''' shared variables before FrmENE2 is shown: modeless when Users_Check(10) is set, modal
    ''' otherwise.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If IsBuilding Then Exit Sub
        Dim FEAE3 As New FrmENE2
        IsBuilding = True
        Try
            MoveAC()
        Finally
            IsBuilding = False
        End Try
        ' Drops the row counter that Add_To_Ti kept writing into the caption.
        Me.Text = "Individual Account ..."

        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text

        T_NumRec = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value

        Checks(1) = Check01.Checked
        Checks(21) = Check21.Checked
        Checks(19) = Check19.Checked
        Checks(20) = Check20.Checked

        If Users_Check(10) Then
            FEAE3.Show(Me)
        Else
            FEAE3.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CmdOk is enabled only when a row of ACC_B with this Code and Allow = 1 exists. A match also
    ''' sets FRased, the name, NumCode and tMoney; no match clears them and sets FRased to 0.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "' And [Allow] = 1" _
                            , "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                FRased = CDbl(DS.Tables("ACC_B").Rows(0).Item("FRased").ToString)
                SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                NumCode = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                tMoney = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = 0
                CmdOk.Enabled = False
                FRased = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = ""
            NumCode = 0
            CmdOk.Enabled = False
            FRased = 0
        End If
    End Sub

    ''' <summary>
    ''' F4 opens FrmELE1 when Users_EmpChk(1) allows it. On OK or Yes, column 1 of the current grid
    ''' row becomes the code, which runs the lookup above.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_EmpChk(1) Then
            Dim DSearch As New FrmELE1
            Dim T As Integer

            tCode = SCode.Text
            tName = SName.Text
            gStr = ""
            T = DSearch.ShowDialog(Me)
            If T = Windows.Forms.DialogResult.OK Or T = Windows.Forms.DialogResult.Yes Then
                SCode.Text = DSearch.DG(1, DSearch.DG.CurrentRow.Index).Value
            End If
            DSearch.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Selecting "Different" sets SolM to "1" and RMoney to an empty string.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Text whose Val is 0, such as "abc", becomes 1, so the ratios never divide by a zero SolM.
    ''' The assignment reruns this handler once, which then sees 1 and stops.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Shift with the left button replaces List1 with the list returned by Change_CheckedListBox;
    ''' the form's own OnMouseDown is raised first with the list's event data.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
