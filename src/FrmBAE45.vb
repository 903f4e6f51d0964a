' Builds a temporary category statement. The form gathers a group, optional item and customer
' codes, a store, a date range, a currency and a set of document types. MoveAC turns these into
' one extra WHERE text, S1, and runs a grouped query on Stock_F_G through the active SQL Server,
' Access or MySQL connection. Add_To_Ti then copies each result row into a new table in
' Temp\Temp.mdb. When Check19 is checked, MoveAC also walks a chain of other databases, each
' naming the next in its Constants table, and appends their rows to a second temp table that is
' renumbered by date. CmdOk_Click runs all of this, stores the chosen settings in shared variables
' and opens FrmBNE45.
Option Explicit On
Imports ADODB

Public Class FrmBAE45
    ''' <summary>
    ''' Conversion factor for the current row, recomputed in Add_To_Ti whenever the row's currency
    ''' differs from SMoney.
    ''' </summary>
    Dim R1 As Double
    ''' <summary>
    ''' Extra WHERE conditions, each starting with " And", appended after the date condition or the
    ''' [Number] &gt; 0 condition.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' Running row counter written into each temp record's Number; reset to 0 at the start of
    ''' MoveAC and again for each chained database.
    ''' </summary>
    Dim CN As Integer
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds one query result at a time; it is cleared after its rows are copied so the next Load
    ''' starts empty.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Recordset on the temp table being filled; MoveAC opens and closes it around each batch of
    ''' Add_To_Ti calls.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden lists kept parallel to SMoney: the same index gives that currency's RMoney text in
    ''' LRMoney and its rate in LSolM.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Set while MoveAC runs. DoEvents in its loops lets clicks through, so CmdOk_Click checks this
    ''' flag to avoid starting a second run.
    ''' </summary>
    Dim Busy As Boolean

    ''' <summary>
    ''' Appends row X of DT1 as one temp record. Header fields are copied, item-level columns are
    ''' blanked or zeroed, and amounts are converted when the row's currency differs from SMoney.
    ''' With On Error Resume Next, a failed field assignment is skipped and Update still runs.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer)
        On Error Resume Next

        With TDataRc
            .AddNew()
            CN = CN + 1
            ' The temp record's Number is the running count; the source Number goes to NumInv and
            ' the source NumInv goes to RecInv.
            .Fields("Number").Value = CN
            .Fields("NumInv").Value = DT1.Rows(X).Item("Number").ToString
            .Fields("RecInv").Value = DT1.Rows(X).Item("NumInv").ToString
            .Fields("CodeInv").Value = DT1.Rows(X).Item("CodeInv").ToString
            .Fields("NoInv").Value = DT1.Rows(X).Item("NoInvE").ToString
            .Fields("Date").Value = DT1.Rows(X).Item("Date").ToString

            ' Same currency as the one selected: amounts are copied unchanged and tagged with the
            ' form's currency, RMoney and rate.
            If DT1.Rows(X).Item("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("Total").Value = DT1.Rows(X).Item("SGG_Total").ToString
                .Fields("SolRet").Value = DT1.Rows(X).Item("SG_SolRet").ToString
            Else
                ' The direction of R1 depends on Users_Check(33). Example: with a row rate of 3.75
                ' and a form rate of 1, true gives R1 = 3.75; otherwise R1 = 1 / 3.75 ≈ 0.2667.
                If Users_Check(33) Then
                    R1 = Val(DT1.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                Else
                    R1 = Val(SolM.Text) / Val(DT1.Rows(X).Item("SolM").ToString)
                End If

                ' "Different" keeps every row in its own currency and rate, so R1 is not applied
                ' in this branch.
                If SMoney.Text = "Different" Then
                    .Fields("Money").Value = DT1.Rows(X).Item("Money").ToString
                    .Fields("RMoney").Value = DT1.Rows(X).Item("RMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(X).Item("SolM").ToString
                    .Fields("Total").Value = DT1.Rows(X).Item("SGG_Total").ToString
                    .Fields("SolRet").Value = DT1.Rows(X).Item("SG_SolRet").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                    ' Converted amounts are rounded to Users_Digits places; for example, a total
                    ' of 200 with R1 = 0.25 gives 50.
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
            ' Item columns get neutral values because the grouped rows carry no item details.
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
            .Fields("QtyIn").Value = DT1.Rows(X).Item("SQtyIn").ToString
            .Fields("QtyOut").Value = DT1.Rows(X).Item("SQtyOut").ToString
            .Fields("SSend").Value = DT1.Rows(X).Item("SSendE").ToString
            ' Both date columns take the document date.
            .Fields("Date1").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Date2").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Update()
            ' The caption shows progress as the count of rows written.
            Me.Text = "Category Statement ..." & CN
        End With
    End Sub

    ''' <summary>
    ''' Creates the temp table, builds S1 from the form, loads matching rows from the current
    ''' database and copies them with Add_To_Ti, then optionally repeats this for chained databases.
    ''' All temp tables live in the Jet database at Temp\Temp.mdb, which is reopened here.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        S1 = ""
        CN = 0

        ' State 1 means open; closing first lets Open run on a connection that is not already
        ' open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0" & _
                    ";Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' The new table name is stored in shared TTi; Create_Tables builds it with mode 1, the
        ' same mode used for the chained table.
        TTi = Get_TableName()
        Create_Tables(TTi, 1)

        ' Unless Check09 is checked, only rows whose SSend equals one fixed value are kept.
        If Check09.Checked = False Then
            S1 = S1 & " And [SSend] = 'مرحل'"
        End If

        ' Every unchecked document type in either list is excluded by its NoInvE text. List2 also
        ' holds, unchecked, the types the user has no rights to, so those stay out unless the user
        ' checks them there.
        For N As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(N) Then
                S1 = S1 & " And [NoInvE] <> '" & List1.Items(N) & "'"
            End If
        Next

        For N As Integer = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(N) Then
                S1 = S1 & " And [NoInvE] <> '" & List2.Items(N) & "'"
            End If
        Next

        ' Without Users_Check(34), SP rows are left out. SQL Server compares SP to the text
        ' 'False'; the others compare it to the Boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = False"
        End If

        ' The group filter is always applied, and CmdOk is enabled only when a group is chosen.
        ' Single quotes are doubled so the text stays inside its SQL literal.
        S1 = S1 & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"

        ' SCode_TextChanged fills SName only when SCode matches an account, so the code filter
        ' applies only to a known code.
        If SName.Text <> "" Then
            S1 = S1 & " And [Code] = '" & Replace(SCode.Text, "'", "''") & "'"
        End If

        If Customer.Text <> "" Then
            S1 = S1 & " And [CCode] = '" & Replace(CCode.Text, "'", "''") & "'"
        End If

        If SStock.Text <> "" Then
            S1 = S1 & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        End If

        ' Two fixed exclusions: one NoInv value and CodeInv 4.
        S1 = S1 & " And [NoInv] <> 'نموذج صنع' And [CodeInv] <> 4"

        ' S1 was built with bracketed names; for MySQL it passes through Replace_MySql before
        ' being joined to the unbracketed MySQL query.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

        ' Opens the empty temp table so rows can be appended to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are grouped by document header fields, so quantities and totals are summed per
            ' document; SVAT carries VAT only for CodeInv 6. The date range is inclusive at both
            ' ends and formatted with R_Date; Access wraps dates in #, the other databases in
            ' quotes.
            GSQLCmd = New SqlClient.SqlCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Date >= '" & Format(FDate.Value, R_Date) & "' And Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' DoEvents keeps the form responsive and lets the progress caption repaint.
        For N As Integer = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, N)
            Application.DoEvents()
        Next
        ' Clearing DT1 lets the chained loop below reuse it.
        DT1.Clear()
        TDataRc.Close()

        ' Chained databases: PCName starts at Users_DataBase, each visited database's
        ' Constants.SDataBase names the next one, and an empty name ends the loop. C counts the
        ' databases copied.
        If Check19.Checked Then
            Dim C As Integer
            Dim PCName As String

            C = 0
            PCName = Users_DataBase

            Do While PCName <> ""
                CN = 0
                ' OldGeneralConnection sets PassGo; when PassGo is false, the chain stops.
                OldGeneralConnection(PCName, False)

                If PassGo Then
                    ' The second table, TTi1, is created only on the first successful database,
                    ' and all chained rows go into it.
                    If C = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The same grouped query as above, but [Number] > 0 replaces the date
                        ' range, so rows of every date in these databases are taken.
                        OldGSQLCmd = New SqlClient.SqlCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT1.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock], SGroup , [G_Note], SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT1.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Number > 0" & S1 & " Group By Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock, SGroup, G_Note, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT1.Load(OldMyDR)
                        OldMyDR.Close()
                    End If

                    For N As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, N)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    C = C + 1

                    ' Reads the next database name from the first Constants row; the reader is
                    ' closed before the next command runs on the same connection.
                    PCName = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read()
                        PCName = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read()
                        PCName = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read()
                        PCName = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    ' A failed connection ends the loop and lowers C by one, so the renumbering
                    ' below runs only if C is still above zero.
                    PCName = ""
                    C = C - 1
                End If
                ' All three old connections are closed on every pass, whatever the database type.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            Loop

            ' Each chained database restarted CN at 0, so numbers repeat; this pass rewrites
            ' Number as 1, 2, 3 and so on, in Date then Number order, across the whole table.
            If C > 0 Then
                CN = 1

                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While Not TDataRc.EOF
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
    ''' Fills the two document-type lists. List1 gets only the types allowed by Users_CheckL for the
    ''' matching number, all checked. List2 gets every type, checked only when allowed. The texts
    ''' must match NoInvE values, because MoveAC excludes unchecked types by their text.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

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
            List2.Items.Add("Sales", False)
            List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False)
            List2.Items.Add("Returned Cash Sales", False)
        End If

        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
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

        ' Opening Inventory uses the same right check, 51, as purchases.
        If Users_CheckL(51) Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If

        If Users_CheckL(81) Then
            List1.Items.Add("Collection Of Items", True)
            List1.Items.Add("Dismantling Items", True)
            List1.Items.Add("Correction Items", True)

            List2.Items.Add("Collection Of Items", True)
            List2.Items.Add("Dismantling Items", True)
            List2.Items.Add("Correction Items", True)
        Else
            List2.Items.Add("Collection Of Items", False)
            List2.Items.Add("Dismantling Items", False)
            List2.Items.Add("Correction Items", False)
        End If

        If Users_CheckL(91) Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If

        ' Selects the first item in each list; if List1 is empty, the error is passed over by On
        ' Error Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets up defaults: the date range from Get_Dates for Stock_F, the group and store lists, the
    ''' document types and the currencies.
    ''' </summary>
    Private Sub FrmBAE45_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Read_Group(SGroup)
        Read_Stock(SStock)
        Add_List1()

        ' Read_Money fills the three lists in step. "Different" is appended to each, with a blank
        ' RMoney and a rate of 1, so the indexes stay aligned.
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "Different"

        SName.Text = ""
        Customer.Text = ""
        ' Restores the group used last, which CmdOk_Click saves into tGroup.
        SGroup.Text = tGroup

    End Sub

    ''' <summary>
    ''' Runs the statement and then opens FrmBNE45. The form's settings are stored in shared
    ''' variables first, and Users_Check(10) chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If Busy Then Exit Sub
        Dim NewForm = New FrmBNE45()
        Busy = True
        ' Val returns 0 for non-numeric text, so that text also becomes 1 before any conversion.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        Busy = False

        Me.Text = "Category Statement ..."
        tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text
        tGroup = SGroup.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text
        Checks(1) = Check01.Checked
        Checks(2) = Check02.Checked
        Checks(6) = Check06.Checked
        Checks(10) = Check10.Checked
        Checks(19) = Check19.Checked

        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the item account name in ACC_A on every change of SCode, skipping NoName rows. No
    ''' match or an empty code clears SName, which also turns off the code filter in MoveAC.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next

        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
            End If

            ' Clears this table in the shared DataSet so this lookup's rows are not left behind
            ' for the next one.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The same lookup for the customer in ACC_B; it fills Customer, which controls whether MoveAC
    ''' applies the CCode filter.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next

        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
            End If

            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' When Users_CheckL(1) allows it, F4 opens a picker seeded through tCode and tName. On OK or
    ''' Yes, column 1 of the picker's current row becomes the code, which triggers the name lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim MyRe As Integer
            Dim NewForm = New FrmALE1()

            tCode = SCode.Text
            tName = SName.Text
            MyRe = NewForm.ShowDialog(Me)
            If MyRe = DialogResult.OK Or MyRe = DialogResult.Yes Then
                SCode.Text = NewForm.DG.Item(1, NewForm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim MyRe As Integer
            Dim NewForm = New FrmALE5()

            tCode = CCode.Text
            tName = Customer.Text
            MyRe = NewForm.ShowDialog(Me)
            If MyRe = DialogResult.OK Or MyRe = DialogResult.Yes Then
                CCode.Text = NewForm.DG.Item(1, NewForm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the shared index to pull the matching rate and RMoney, relying on the alignment set up
    ''' in Load.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' Keeps the form rate nonzero once the box is left, and CmdOk checks it again, so it never
        ' divides by zero in Add_To_Ti.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' CmdOk stays disabled while no group is chosen, since MoveAC always filters by group.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        If SGroup.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shift with the left button passes List1 through Change_CheckedListBox and stores the
    ''' returned list back in List1.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
