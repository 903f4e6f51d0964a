' Builds a movement listing for one chosen group by reading grouped rows from Stock_F_G in the
' active database (SQL Server, Access or MySQL) and copying each row into a temporary Jet table
' through an ADODB recordset, with amounts optionally converted to one chosen currency.
' CmdOk_Click drives a run: it calls MoveAC, which builds the WHERE fragment S1, loads the query
' result into DT1 and calls Add_To_Ti once per row, with CN as the running record number shared by
' both. When Check19 is set, MoveAC also follows a chain of databases, each named by the SDataBase
' column of the previous one's Constants table, appends their rows to a second temp table and
' renumbers it. CmdOk_Click then copies the form's choices into shared variables and opens
' FrmBNA45.
Imports MySql.Data.MySqlClient
Public Class FrmBAA45
    ''' <summary>
    ''' R1 is the currency ratio set per row in Add_To_Ti; S1 is the filter fragment built once in
    ''' MoveAC and reused for every database queried in that run.
    ''' </summary>
    Dim R1 As Double, S1 As String
    ''' <summary>
    ''' Running record number: reset to 0 at the start of each database and raised before each
    ''' record is written, so that database's first record gets 1.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' DS receives the account and customer lookups; DT1 receives the grouped query result and is
    ''' cleared after each database so rows never carry over.
    ''' </summary>
    Dim DS As New DataSet, DT1 As New DataTable
    ''' <summary>
    ''' Recordset over the temp table that Add_To_Ti appends to.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden lists kept index-aligned with SMoney: item i holds the RMoney text and the rate of
    ''' SMoney item i.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' Escapes text for a quoted SQL literal: single quotes are doubled for every engine, and on
    ''' MySQL backslashes are doubled as well because MySQL reads them as escapes. Example: O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer)
        On Error Resume Next

        With TDataRc
            .AddNew()
            ' CN is raised before it is stored, so numbering starts at 1 after MoveAC resets it to
            ' 0.
            CN = CN + 1
            .Fields("Number").Value = CN
            ' Columns shift here: the temp NumInv receives the source Number and RecInv receives
            ' the source NumInv.
            .Fields("NumInv").Value = DT1.Rows(X).Item("Number").ToString
            .Fields("RecInv").Value = DT1.Rows(X).Item("NumInv").ToString
            .Fields("CodeInv").Value = DT1.Rows(X).Item("CodeInv").ToString
            .Fields("NoInv").Value = DT1.Rows(X).Item("NoInv").ToString
            .Fields("Date").Value = DT1.Rows(X).Item("Date").ToString
            ' Three cases: the row already uses the selected currency and its sums are copied as
            ' they are; the selected entry is the mixed option and the row keeps its own currency
            ' and rate; otherwise the sums are scaled by R1 into the selected currency.
            If DT1.Rows(X).Item("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("Total").Value = DT1.Rows(X).Item("SGG_Total").ToString
                .Fields("SolRet").Value = DT1.Rows(X).Item("SG_SolRet").ToString
            Else
                ' Users_Check(33) picks the direction of the ratio. Example: row rate 1500,
                ' selected rate 1: with the flag set R1 = 1500 and a total of 10 becomes 15000;
                ' without it R1 = 1/1500. R1 is computed even when the mixed branch then ignores
                ' it.
                If Users_Check(33) = True Then
                    R1 = Val(DT1.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                Else
                    R1 = Val(SolM.Text) / Val(DT1.Rows(X).Item("SolM").ToString)
                End If
                If SMoney.Text = "مختلفة" Then
                    .Fields("Money").Value = DT1.Rows(X).Item("Money").ToString
                    .Fields("RMoney").Value = DT1.Rows(X).Item("RMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(X).Item("SolM").ToString
                    .Fields("Total").Value = DT1.Rows(X).Item("SGG_Total").ToString
                    .Fields("SolRet").Value = DT1.Rows(X).Item("SG_SolRet").ToString

                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                    ' Rounded to Users_Digits places; example with 2 digits and R1 = 2: 12.345
                    ' becomes 24.69.
                    .Fields("Total").Value = Math.Round(CDbl(DT1.Rows(X).Item("SGG_Total").ToString) * R1, Users_Digits)
                    .Fields("SolRet").Value = Math.Round(CDbl(DT1.Rows(X).Item("SG_SolRet").ToString) * R1, Users_Digits)
                End If
            End If

            .Fields("CodeA").Value = DT1.Rows(X).Item("Code").ToString
            .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString
            .Fields("CCode").Value = DT1.Rows(X).Item("CCode").ToString
            .Fields("Customer").Value = DT1.Rows(X).Item("Customer").ToString
            .Fields("NoteA").Value = DT1.Rows(X).Item("Note").ToString
            .Fields("Stock").Value = DT1.Rows(X).Item("Stock").ToString
            .Fields("SGroup").Value = DT1.Rows(X).Item("SGroup").ToString

            ' The grouped rows carry no item-level columns, so these fields get fixed zero or
            ' empty values.
            .Fields("NumCodeI").Value = 0
            .Fields("UPrice").Value = 0
            .Fields("CodeI").Value = ""
            .Fields("NameI").Value = ""
            .Fields("Type").Value = ""
            .Fields("Serial").Value = ""

            .Fields("Note").Value = DT1.Rows(X).Item("G_Note").ToString
            .Fields("Mensure").Value = ""
            .Fields("Color").Value = ""

            .Fields("Discount").Value = 0
            .Fields("VAT").Value = 0

            ' Quantities are the per-group sums named in the query, not single line values.
            .Fields("QtyIn").Value = DT1.Rows(X).Item("SQtyIn").ToString
            .Fields("QtyOut").Value = DT1.Rows(X).Item("SQtyOut").ToString
            .Fields("SSend").Value = DT1.Rows(X).Item("SSend").ToString
            ' Both date fields get the row's own date.
            .Fields("Date1").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Date2").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            ' Update commits the new record; the title then shows how many records this database
            ' has produced so far.
            .Update()
            Me.Text = "حركة مجموعة محددة ..." & CN

        End With
    End Sub

    ''' <summary>
    ''' Fills the temp table for one run; the caller must ensure SolM is non-zero because Add_To_Ti
    ''' divides by it. With On Error Resume Next, a failing step is skipped and the run continues.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Dim D As String
        Dim X As Integer

        Me.Cursor = Cursors.WaitCursor
        ' S1 and CN are reset so filters and numbering from an earlier run do not leak in.
        S1 = ""
        CN = 0
        ' The temp Jet database under the startup folder is closed if still open, then reopened
        ' for this run.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' A new table name is taken and created with layout 1; this is the table the main
        ' database's rows go into.
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        ' Unless Check09 is ticked, only rows with the one SSend value tested here are kept.
        If Check09.Checked = False Then
            S1 = S1 & " And [SSend] = 'مرحل'"
        End If
        ' Each unchecked type name in either list becomes a NoInv exclusion, so a type checked in
        ' one list but unchecked in the other is still excluded.
        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then S1 = S1 & " And [NoInv] <> '" & List1.Items.Item(I) & "'"
        Next

        For I As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then S1 = S1 & " And [NoInv] <> '" & List2.Items.Item(I) & "'"
        Next
        ' Without permission 34, rows flagged SP are dropped; SQL Server compares against the text
        ' 'False', the other engines against the boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = False"
        End If
        ' The group filter is always applied; CmdOk is enabled only when SGroup has text.
        S1 = S1 & " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        ' Tests SName, not SCode: SName is filled only when SCode matched a row in ACC_A, so a
        ' code with no match adds no account filter.
        If Not SName.Text = "" Then S1 = S1 & " And [Code] = '" & SqlText(SCode.Text) & "'"
        ' Same rule for the customer: Customer text exists only after CCode matched ACC_B.
        If Not Customer.Text = "" Then S1 = S1 & " And [CCode] = '" & SqlText(CCode.Text) & "'"
        If Not SStock.Text = "" Then S1 = S1 & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        ' One NoInv value and CodeInv 4 are always excluded, whatever the list choices.
        S1 = S1 & " And [NoInv] <> 'نموذج صنع' And [CodeInv] <> 4"

        ' Replace_MySql rewrites the bracketed fragment for MySQL, whose main query below uses
        ' bare column names.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If

        ' Opens the newly created temp table so Add_To_Ti can AddNew into it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")


        ' All three queries return the same columns: every non-summed column is in GROUP BY, so
        ' each distinct combination yields one row with QtyIn, QtyOut, GG_Total and G_SolRet
        ' summed, and SVAT is VAT only when CodeInv is 6, else 0. Access needs # date delimiters
        ' and IIf where the others use quotes and CASE.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT" & _
                " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & _
                " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT" & _
                " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & _
                " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT" & _
                " From Stock_F_G WHERE Date >= '" & Format(FDate.Value, R_Date) & "' And Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & _
                " Group By Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' DoEvents lets the form repaint, so the title counter updates during long loads.
        For I As Integer = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, I)
            System.Windows.Forms.Application.DoEvents()
        Next

        ' Clearing DT1 and closing the recordset before the optional database chain keeps its rows
        ' separate.
        DT1.Clear()
        TDataRc.Close()
        ' D starts at Users_DataBase; X counts databases that connected, and only the first
        ' creates TTi1, so all of them append to one table.
        If Check19.Checked = True Then
            X = 0
            D = Users_DataBase
            Do Until D = ""
                CN = 0
                ' OldGeneralConnection sets PassGo to report whether the connection to D
                ' succeeded.
                OldGeneralConnection(D, False)
                If PassGo = True Then
                    If X = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If

                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New SqlClient.SqlCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT" & _
                        " From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], [SSend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT1.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT" & _
                        " From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], [NoInv], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], [SSend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT1.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT" & _
                         " From Stock_F_G WHERE Number > 0" & S1 & " Group By Number, NumInv, CodeInv, NoInv , Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, SSend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT1.Load(OldMyDR)
                        OldMyDR.Close()
                    End If

                    For I As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, I)
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    ' The next database name is read from this one's Constants.SDataBase; an empty
                    ' value ends the loop.
                    X = X + 1
                    D = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read()
                        D = OldGDR.Item("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read()
                        D = OldAccessDR.Item("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read()
                        D = OldMyDR.Item("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    ' A failed connection ends the chain and lowers X by one. Example: failing on
                    ' the first database leaves X = -1, so no renumbering follows.
                    D = ""
                    X = X - 1
                End If
                ' All three old connections are closed each pass, whichever engine was used.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            Loop
            ' Each database numbered its records from 1, so numbers repeat across them; this pass
            ' rewrites Number as 1, 2, 3 in Date then Number order.
            If X > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do Until TDataRc.EOF
                    With TDataRc
                        .Fields("Number").Value = CN
                        .Update()
                        .MoveNext()
                        System.Windows.Forms.Application.DoEvents()
                        CN = CN + 1

                    End With
                Loop
                TDataRc.Close()
            End If
        End If

        dbTemp.Close()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills the two type checklists with NoInv names. List2 always gets every type, checked only
    ''' when the matching Users_CheckL permission holds; List1 gets only permitted types, all
    ''' checked. MoveAC excludes unchecked names, so types without permission are always filtered
    ''' out through List2. Permission 51 covers both the purchase types and the opening entry.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(61) Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            List2.Items.Add("مبيعات", False)
            List2.Items.Add("مر.مبيعات", False)
            List2.Items.Add("مبيعات نقدية", False)
            List2.Items.Add("مر.مبيعات نقدية", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False)
            List2.Items.Add("إدخال أمانات", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If
        If Users_CheckL(81) Then
            List1.Items.Add("تجميع", True)
            List1.Items.Add("تفكيك", True)
            List1.Items.Add("تصحيح", True)
            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
            List2.Items.Add("تصحيح", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
            List2.Items.Add("تصحيح", False)
        End If
        If Users_CheckL(91) Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If

        ' If List1 received no items, this assignment fails and On Error Resume Next moves on.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The default date range comes from Get_Dates for Stock_F; groups and stores fill their combo
    ''' boxes.
    ''' </summary>
    Private Sub FrmBAA45_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F")
        Read_Group(Me.SGroup)
        Read_Stock(Me.SStock)

        Call Add_List1()
        Read_Money(Me.SMoney, LRMoney, LSolM)
        ' The mixed option is appended last, with "" and "1" added to the hidden lists so their
        ' indexes stay aligned with SMoney.
        Me.SMoney.Items.Add("مختلفة")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        ' Defaulting to the mixed option makes Add_To_Ti keep each row's own currency unless
        ' another is picked.
        Me.SMoney.Text = "مختلفة"
        Me.SName.Text = ""
        Me.Customer.Text = ""
        ' tGroup holds the group from the previous run, set in CmdOk_Click.
        Me.SGroup.Text = tGroup
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FrmRep As New FrmBNA45

        ' Disabled during the run because DoEvents in MoveAC would otherwise process a second
        ' click.
        Me.CmdOk.Enabled = False
        ' Guarantees a non-zero rate before Add_To_Ti divides by it.
        If Val(Me.SolM.Text) = 0 Then Me.SolM.Text = 1
        Call MoveAC()
        Me.CmdOk.Enabled = (Me.SGroup.Text <> "")

        Me.Text = "حركة مجموعة محددة ..."

        ' The report form reads these shared values; tColor and tMensure carry the account and
        ' customer as "code - name" text.
        tColor = Me.SCode.Text & " - " & Me.SName.Text
        tCodeR = Me.SMoney.Text
        tGroup = Me.SGroup.Text
        F_Date = Me.FDate.Value
        T_Date = Me.TDate.Value
        tMensure = Me.CCode.Text & " - " & Me.Customer.Text
        Checks(1) = Me.Check01.Checked
        Checks(2) = Me.Check02.Checked
        Checks(6) = Me.Check06.Checked
        Checks(10) = Me.Check10.Checked
        Checks(19) = Me.Check19.Checked
        ' Users_Check(10) chooses a modeless report window over a modal one.
        If Users_Check(10) = True Then
            FrmRep.Show(Me)
        Else
            FrmRep.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resolves the account name for the typed code; an unknown or empty code clears SName, which
    ''' also removes the account filter in MoveAC.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If Not Me.SCode.Text = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Me.SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)

            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Me.SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Me.SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Me.SName.Text = ""
            End If
            ' Clearing the table lets the next lookup reuse DS without stale rows.
            DS.Tables("ACC_A").Clear()
        Else
            Me.SName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup for customers against ACC_B; Customer text then controls the CCode filter.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If Not Me.CCode.Text = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(Me.CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)

            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(Me.CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Me.Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Me.Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Me.Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 with permission 1 opens the account picker seeded through tCode and tName; on OK or Yes,
    ''' column 1 of the picked row becomes the code, and TextChanged then fills the name.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmRep As New FrmALA1

            tCode = Me.SCode.Text
            tName = Me.SName.Text
            Select Case FrmRep.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                    Me.SCode.Text = FrmRep.DG.Item(1, FrmRep.DG.CurrentRow.Index).Value
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Same picker flow for customers through FrmALA5.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmRep As New FrmALA5

            tCode = Me.CCode.Text
            tName = Me.Customer.Text
            Select Case FrmRep.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                    Me.CCode.Text = FrmRep.DG.Item(1, FrmRep.DG.CurrentRow.Index).Value
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Copies the rate and RMoney text at the same index. Example: picking the third currency
    ''' selects index 2 in both hidden lists; picking the mixed option gives SolM "1" and an empty
    ''' RMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = Me.SMoney.SelectedIndex
        LSolM.SelectedIndex = Me.SMoney.SelectedIndex
        Me.SolM.Text = LSolM.Text
        Me.RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' Val returns 0 for empty or non-numeric text, so any such input becomes 1 once the box
        ' is left; CmdOk checks it again.
        If Val(Me.SolM.Text) = 0 Then Me.SolM.Text = 1
    End Sub

    ''' <summary>
    ''' The group is required for a run, so OK follows whether SGroup has text.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        If Me.SGroup.Text = "" Then
            Me.CmdOk.Enabled = False
        Else
            Me.CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A Shift with left-click hands List1 to Change_CheckedListBox and stores the returned list
    ''' back into List1; other buttons return at once.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If
        If (System.Windows.Forms.Control.ModifierKeys And Keys.Shift) <> 0 Then
            Me.List1 = Change_CheckedListBox(Me.List1)
        End If
    End Sub

End Class
