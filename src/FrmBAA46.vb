' Builds a temporary table of stock movements for one warehouse, then opens a report form over it.
' CmdOk_Click guards against a second run and calls MoveAC. MoveAC opens the Jet temp database,
' creates a fresh table and builds a shared WHERE suffix from the form's filters and unchecked
' document types. It then runs one grouped query on Stock_F_G in the configured database dialect
' and passes each result row to Add_To_Ti, which writes one record and converts amounts to the
' chosen currency. With Check19 ticked, MoveAC repeats this over a chain of older databases,
' linked through each one's Constants table, and renumbers the combined rows by date.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class FrmBAA46
    ''' <summary>
    ''' Conversion factor, recomputed in Add_To_Ti for each row whose currency differs from the
    ''' selected one. It is used only when the selection is not the mixed-currency entry.
    ''' </summary>
    Dim R1 As Double
    ''' <summary>
    ''' Running record counter. Add_To_Ti increments it before writing Number, MoveAC resets it to 0
    ''' before each source, and the final renumbering pass reuses it from 1.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' S holds the optional ", SGroup" column fragment, inserted into both the SELECT list and the
    ''' GROUP BY so the two stay identical. S1 holds the " And ..." filter suffix appended after the
    ''' date or Number condition.
    ''' </summary>
    Dim S, S1 As String
    ''' <summary>
    ''' Shared cache for the ACC_A and ACC_B lookups. Each handler clears its table after reading,
    ''' so the next lookup starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Receives each query's rows. It is cleared after every copy pass so the next source's rows
    ''' are not appended to the previous ones.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Recordset over the temp table. It is opened before each load and closed after it.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden lists that Read_Money fills in parallel with SMoney, so one index gives a currency's
    ''' RMoney text (LRMoney) and its rate (LSolM).
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Re-entry flag. The copy loops call Application.DoEvents, so a second click on CmdOk could
    ''' otherwise start MoveAC again while it is still running.
    ''' </summary>
    Dim Building As Boolean

    ''' <summary>
    ''' Appends one temp record from DT1 row X. If the row's Money equals SMoney.Text, amounts are
    ''' copied unchanged. Otherwise R1 is a rate ratio whose direction depends on Users_Check(33):
    ''' with row SolM 4 and selected SolM 2, R1 is 2 when the check is on and 0.5 when off, so an
    ''' SGG_Total of 100 becomes 200 or 50, rounded to Users_Digits.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer)
        ' Any field assignment that raises an error is passed over, and the record is still
        ' updated with the fields that did succeed.
        On Error Resume Next

        With TDataRc
            .AddNew()
            ' The counter is incremented before it is assigned, so the first record of each pass
            ' gets Number 1.
            CN = CN + 1
            .Fields("Number").Value = CN
            ' The source Number goes into NumInv and the source NumInv into RecInv; the temp
            ' table's own Number is the counter.
            .Fields("NumInv").Value = DT1.Rows(X)("Number").ToString
            .Fields("RecInv").Value = DT1.Rows(X)("NumInv").ToString
            .Fields("CodeInv").Value = DT1.Rows(X)("CodeInv").ToString
            .Fields("NoInv").Value = DT1.Rows(X)("NoInv").ToString
            .Fields("Date").Value = DT1.Rows(X)("Date").ToString
            If DT1.Rows(X)("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("Total").Value = DT1.Rows(X)("SGG_Total").ToString
                .Fields("SolRet").Value = DT1.Rows(X)("SG_SolRet").ToString
            Else
                ' The rate is a ratio of SolM values, and CmdOk_Click forces the selected SolM to
                ' be nonzero before MoveAC runs.
                If Users_Check(33) = True Then
                    R1 = Val(DT1.Rows(X)("SolM").ToString) / Val(SolM.Text)
                Else
                    R1 = Val(SolM.Text) / Val(DT1.Rows(X)("SolM").ToString)
                End If
                ' The mixed-currency entry appended in Load keeps each row's own currency, rate
                ' and amounts, so R1 is computed but not applied.
                If SMoney.Text = "مختلفة" Then
                    .Fields("Money").Value = DT1.Rows(X)("Money").ToString
                    .Fields("RMoney").Value = DT1.Rows(X)("RMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("SolM").ToString
                    .Fields("Total").Value = DT1.Rows(X)("SGG_Total").ToString
                    .Fields("SolRet").Value = DT1.Rows(X)("SG_SolRet").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                    ' The string from ToString is implicitly converted to a number before being
                    ' multiplied by R1.
                    .Fields("Total").Value = Math.Round(DT1.Rows(X)("SGG_Total").ToString * R1, Users_Digits)
                    .Fields("SolRet").Value = Math.Round(DT1.Rows(X)("SG_SolRet").ToString * R1, Users_Digits)
                End If
            End If
            .Fields("CodeA").Value = DT1.Rows(X)("Code").ToString
            .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
            .Fields("CCode").Value = DT1.Rows(X)("CCode").ToString
            .Fields("Customer").Value = DT1.Rows(X)("Customer").ToString
            .Fields("NoteA").Value = DT1.Rows(X)("Note").ToString
            .Fields("Stock").Value = DT1.Rows(X)("Stock").ToString
            ' DT1 has an SGroup column only when Check06 added it to the query, so the field is
            ' otherwise written as an empty string.
            If Check06.Checked = True Then
                .Fields("SGroup").Value = DT1.Rows(X)("SGroup").ToString
            Else
                .Fields("SGroup").Value = ""
            End If
            ' The query sums quantities per document rather than per item, so the item-level
            ' columns get fixed zeros and empty strings.
            .Fields("NumCodeI").Value = 0
            .Fields("UPrice").Value = 0
            .Fields("CodeI").Value = ""
            .Fields("NameI").Value = ""
            .Fields("Type").Value = ""
            .Fields("Serial").Value = ""
            .Fields("Note").Value = DT1.Rows(X)("G_Note").ToString
            .Fields("Mensure").Value = ""
            .Fields("Color").Value = ""
            .Fields("Discount").Value = 0
            .Fields("VAT").Value = 0
            .Fields("QtyIn").Value = DT1.Rows(X)("SQtyIn").ToString
            .Fields("QtyOut").Value = DT1.Rows(X)("SQtyOut").ToString
            .Fields("SSend").Value = DT1.Rows(X)("SSend").ToString
            ' Both Date1 and Date2 take the document date.
            .Fields("Date1").Value = DT1.Rows(X)("Date").ToString
            .Fields("Date2").Value = DT1.Rows(X)("Date").ToString
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Update()
            ' The title shows the running count as a progress indicator, and it can repaint during
            ' the DoEvents calls in MoveAC.
            Me.Text = "حركة مستودع محدد ..." & CN
        End With
    End Sub

    ''' <summary>
    ''' Fills the temp table for the current database and, optionally, a second table combining the
    ''' older databases in the chain. TTi and TTi1 receive the table names that the report form
    ''' reads.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Dim I As Integer
        Dim SData As String
        Me.Cursor = Cursors.WaitCursor
        S1 = ""
        CN = 0
        ' State 1 is the open state. Closing first lets the connection be reopened with the Jet
        ' connection string.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' A new table is created for each run, so earlier results never mix with this one.
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        ' Unless Check09 is ticked, only rows whose SSend equals the posted-status literal are
        ' kept.
        If Check09.Checked = False Then S1 &= " And [SSend] = 'مرحل'"
        ' Each unchecked document type in either list adds a NoInv exclusion, so a type is dropped
        ' if it is unchecked in List1 or in List2.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then S1 &= " And [NoInv] <> '" & List1.Items(I) & "'"
        Next
        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then S1 &= " And [NoInv] <> '" & List2.Items(I) & "'"
        Next
        ' Without permission 34, rows with the SP flag are excluded. SQL Server compares the flag
        ' as a quoted literal, while Access and MySQL compare it as a boolean.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = False"
        End If
        If Check06.Checked = True Then S = ", SGroup" Else S = ""
        ' The filter tests SName but uses SCode. A code that did not resolve to a name leaves
        ' SName empty (SCode_TextChanged clears it), so no account filter is added. The customer
        ' filter works the same way.
        If SName.Text <> "" Then S1 &= " And [Code] = '" & SCode.Text.Replace("'", "''") & "'"
        If Customer.Text <> "" Then S1 &= " And [CCode] = '" & CCode.Text.Replace("'", "''") & "'"
        If SGroup.Text <> "" Then S1 &= " And [SGroup] = '" & SGroup.Text.Replace("'", "''") & "'"
        ' The warehouse filter is always applied. SStock_SelectedIndexChanged disables CmdOk while
        ' SStock is empty.
        S1 &= " And [Stock] = '" & SStock.Text.Replace("'", "''") & "'"
        ' One NoInv literal and CodeInv 4 are always excluded.
        S1 &= " And [NoInv] <> 'نموذج صنع' And [CodeInv] <> 4"
        ' S1 is written with bracketed names, so it is converted for MySQL. The MySQL queries
        ' themselves are written without brackets.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Three dialect versions of the same grouped query. They differ in date delimiters (quotes
        ' or #) and in using CASE or IIf so that SVAT carries VAT only for CodeInv 6. Grouping
        ' collapses each document's lines into summed quantities and totals.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", GSQLConnection) : GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", AccessConnection) : AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Date >= '" & Format(FDate.Value, R_Date) & "' And Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", MySQLConnection) : MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close()
        End If
        ' DoEvents keeps the form responsive during long copies.
        For X = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, X)
            Application.DoEvents()
        Next
        DT1.Clear()
        TDataRc.Close()
        ' The older-database chain starts from Users_DataBase. Each successful connection appends
        ' all rows, with no date limit (only Number > 0), to TTi1. It then reads SDataBase from
        ' Constants to find the next database, and an empty value ends the loop.
        If Check19.Checked = True Then
            I = 0
            SData = Users_DataBase
            Do Until SData = ""
                ' CN restarts for each database, so Numbers overlap between sources until the
                ' renumbering pass below.
                CN = 0
                OldGeneralConnection(SData, False)
                If PassGo = True Then
                    ' TTi1 is created only on the first successful connection, and every later
                    ' database appends to it.
                    If I = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New SqlCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", OldGSQLConnection) : OldGDR = OldGSQLCmd.ExecuteReader : DT1.Load(OldGDR) : OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDbCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", OldAccessConnection) : OldAccessDR = OldAccessCmd.ExecuteReader : DT1.Load(OldAccessDR) : OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Number > 0" & S1 & " Group By Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", OldMySQLConnection) : OldMyDR = OldMySQLCmd.ExecuteReader : DT1.Load(OldMyDR) : OldMyDR.Close()
                    End If
                    For X = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, X)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    I = I + 1
                    SData = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader : OldGDR.Read() : SData = OldGDR("SDataBase") : OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader : OldAccessDR.Read() : SData = OldAccessDR("SDataBase") : OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader : OldMyDR.Read() : SData = OldMyDR("SDataBase") : OldMyDR.Close()
                    End If
                Else
                    SData = ""
                    I = I - 1
                End If
                ' All three old connections are closed on every pass, whichever one was used.
                OldGSQLConnection.Close() : OldAccessConnection.Close() : OldMySQLConnection.Close()
            Loop
            ' Reopens TTi1 ordered by Date, Number and overwrites Number with 1, 2, 3… so the
            ' merged rows are numbered consecutively in date order.
            If I > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do Until TDataRc.EOF = True
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                Loop
                TDataRc.Close()
            End If
        End If
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills two checked lists of document types. List1 holds only the types the user is permitted
    ''' to see (Users_CheckL flags), all checked. List2 holds every type, checked when permitted and
    ''' unchecked otherwise. Because MoveAC excludes anything unchecked in either list, a type
    ''' without permission stays excluded through its unchecked List2 entry.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear() : List2.Items.Clear()

        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", CheckState.Checked)
            List1.Items.Add("مر.مبيعات", CheckState.Checked)
            List1.Items.Add("مبيعات نقدية", CheckState.Checked)
            List1.Items.Add("مر.مبيعات نقدية", CheckState.Checked)
            List2.Items.Add("مبيعات", CheckState.Checked)
            List2.Items.Add("مر.مبيعات", CheckState.Checked)
            List2.Items.Add("مبيعات نقدية", CheckState.Checked)
            List2.Items.Add("مر.مبيعات نقدية", CheckState.Checked)
        Else
            List2.Items.Add("مبيعات", CheckState.Unchecked)
            List2.Items.Add("مر.مبيعات", CheckState.Unchecked)
            List2.Items.Add("مبيعات نقدية", CheckState.Unchecked)
            List2.Items.Add("مر.مبيعات نقدية", CheckState.Unchecked)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", CheckState.Checked)
            List1.Items.Add("مر.مشتريات", CheckState.Checked)
            List2.Items.Add("مشتريات", CheckState.Checked)
            List2.Items.Add("مر.مشتريات", CheckState.Checked)
        Else
            List2.Items.Add("مشتريات", CheckState.Unchecked)
            List2.Items.Add("مر.مشتريات", CheckState.Unchecked)
        End If

        If Users_CheckL(71) = True Then
            List1.Items.Add("إخراج", CheckState.Checked)
            List1.Items.Add("مر.إخراج", CheckState.Checked)
            List1.Items.Add("إدخال", CheckState.Checked)
            List1.Items.Add("إخراج أمانات", CheckState.Checked)
            List1.Items.Add("إدخال أمانات", CheckState.Checked)
            List2.Items.Add("إخراج", CheckState.Checked)
            List2.Items.Add("مر.إخراج", CheckState.Checked)
            List2.Items.Add("إدخال", CheckState.Checked)
            List2.Items.Add("إخراج أمانات", CheckState.Checked)
            List2.Items.Add("إدخال أمانات", CheckState.Checked)
        Else
            List2.Items.Add("إخراج", CheckState.Unchecked)
            List2.Items.Add("مر.إخراج", CheckState.Unchecked)
            List2.Items.Add("إدخال", CheckState.Unchecked)
            List2.Items.Add("إخراج أمانات", CheckState.Unchecked)
            List2.Items.Add("إدخال أمانات", CheckState.Unchecked)
        End If

        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", CheckState.Checked)
            List2.Items.Add("نقاط البيع", CheckState.Checked)
        Else
            List2.Items.Add("نقاط البيع", CheckState.Unchecked)
        End If

        ' The same flag as the purchase group also controls the opening-balance entry.
        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", CheckState.Checked)
            List2.Items.Add("أول المدة", CheckState.Checked)
        Else
            List2.Items.Add("أول المدة", CheckState.Unchecked)
        End If

        If Users_CheckL(81) = True Then
            List1.Items.Add("تجميع", CheckState.Checked)
            List1.Items.Add("تفكيك", CheckState.Checked)
            List1.Items.Add("تصحيح", CheckState.Checked)
            List2.Items.Add("تجميع", CheckState.Checked)
            List2.Items.Add("تفكيك", CheckState.Checked)
            List2.Items.Add("تصحيح", CheckState.Checked)
        Else
            List2.Items.Add("تجميع", CheckState.Unchecked)
            List2.Items.Add("تفكيك", CheckState.Unchecked)
            List2.Items.Add("تصحيح", CheckState.Unchecked)
        End If

        If Users_CheckL(91) = True Then
            List1.Items.Add("مناقلة", CheckState.Checked)
            List2.Items.Add("مناقلة", CheckState.Checked)
        Else
            List2.Items.Add("مناقلة", CheckState.Unchecked)
        End If

        ' If List1 has no items, this assignment raises an error that On Error Resume Next passes
        ' over.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Read_Money fills SMoney and its two parallel lists first. The mixed-currency entry is then
    ''' appended to all three (blank RMoney, rate "1") so the indexes stay aligned. SStock is
    ''' restored from tGroup, which CmdOk_Click stores, so the last warehouse is preselected.
    ''' </summary>
    Private Sub FrmBAA46_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Read_Group(SGroup)
        Read_Stock(SStock)
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("مختلفة") : LRMoney.Items.Add("") : LSolM.Items.Add("1")
        SMoney.Text = "مختلفة"
        SName.Text = "" : Customer.Text = ""
        SStock.Text = tGroup
    End Sub

    ''' <summary>
    ''' Runs MoveAC, then copies the filter values into shared variables and checks before opening
    ''' FrmBNA46. Users_Check(10) chooses a modeless window over a modal dialog.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FrmNew As New FrmBNA46
        If Building Then Exit Sub
        Building = True
        ' A zero or non-numeric rate would make the R1 ratio in Add_To_Ti meaningless, so it
        ' becomes 1.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        Building = False
        Me.Text = "حركة مستودع محدد ..."
        ' tColor receives the account code and name, and tMensure receives the customer code and
        ' name, for FrmBNA46 to read.
        tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text
        tGroup = SStock.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text
        Checks(1) = Check01.Checked
        Checks(2) = Check02.Checked
        Checks(6) = Check06.Checked
        Checks(10) = Check10.Checked
        Checks(19) = Check19.Checked
        If Users_Check(10) = True Then
            FrmNew.Show(Me)
        Else
            FrmNew.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each change looks up the exact code in ACC_A, excluding NoName rows, and shows the name. The
    ''' name is cleared when nothing is found, which tells MoveAC to skip the account filter.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SName.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Does the same as the SCode handler against ACC_B, filling Customer, which MoveAC uses to
    ''' decide whether to add the CCode filter.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4, with permission Users_CheckL(1), opens the FrmALA1 picker seeded through tCode and
    ''' tName. On result 1 or 6 (OK or Yes), column 1 of the current row becomes the code, and
    ''' TextChanged then fills the name.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmNew As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            Select Case FrmNew.ShowDialog(Me)
                Case 1, 6
                    SCode.Text = FrmNew.DG(1, FrmNew.DG.CurrentRow.Index).Value
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow for customers, using FrmALA5 and CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmNew As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            Select Case FrmNew.ShowDialog(Me)
                Case 1, 6
                    CCode.Text = FrmNew.DG(1, FrmNew.DG.CurrentRow.Index).Value
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The three lists share indexes, so the selected currency's rate and RMoney text are copied
    ''' from the hidden lists at the same position.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Although the name says TextChanged, this handler runs on Leave, so typing is not
    ''' interrupted.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' A zero or non-numeric rate becomes 1 once the box is left; CmdOk checks it again.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub SStock_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SStock.SelectedIndexChanged
        ' The warehouse filter in MoveAC is mandatory, so the command stays disabled while no
        ' warehouse is chosen.
        If SStock.Text = "" Then CmdOk.Enabled = False Else CmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' A Shift+left click passes List1 to Change_CheckedListBox and assigns the returned list back
    ''' to List1.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub

End Class
