' Builds a warehouse statement from the filters on this form and hands it to FrmBNE46. MoveAC
' turns the filters into a shared WHERE fragment and an optional group column. It then runs one
' grouped query on Stock_F_G for the active database type and copies each result row into a new
' table in a local Jet temp database, through Add_To_Ti. When Check19 is set, it also follows a
' chain of older databases, each naming the one before it in Constants.SDataBase, appends their
' rows to a second temp table and renumbers that table. CmdOk_Click runs MoveAC, copies the filter
' values into shared variables and opens the report form.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class FrmBAE46
    ''' <summary>
    ''' Ratio that Add_To_Ti uses to convert a row's totals when the row's currency differs from the
    ''' one selected in SMoney; it is recalculated for every such row.
    ''' </summary>
    Private R1 As Double
    ''' <summary>
    ''' Running row counter written to the temp table's Number field. MoveAC resets it at the start
    ''' and again for each older database, so numbers restart per source until the final
    ''' renumbering.
    ''' </summary>
    Private CN As Integer
    ''' <summary>
    ''' S is either empty or ", SGroup", and it is spliced into both the SELECT list and the GROUP
    ''' BY. S1 collects " And ..." conditions. MoveAC builds both once and every query in that run
    ''' reuses them.
    ''' </summary>
    Private S, S1 As String
    ''' <summary>
    ''' Receives the account and customer name lookups run by the TextChanged handlers.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds one query result at a time. It is cleared after each pass so the next Load does not
    ''' mix rows from two sources.
    ''' </summary>
    Dim DT1 As New DataTable

    ''' <summary>
    ''' ADO recordset over the current temp table. It must be open before Add_To_Ti is called.
    ''' </summary>
    Dim TDataRc As New Recordset
    ''' <summary>
    ''' Hidden lists that run parallel to SMoney's items, filled by Read_Money. Matching indexes
    ''' give each currency's RMoney and SolM values.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Set while MoveAC runs. DoEvents inside MoveAC lets further clicks through, and this flag
    ''' makes a second CmdOk click return at once.
    ''' </summary>
    Dim Building As Boolean

    ''' <summary>
    ''' Doubles single quotes so the value stays inside a quoted SQL literal; for example, O'Neil
    ''' becomes O''Neil. For MySql it also doubles backslashes, because MySql treats a backslash
    ''' inside a string literal as an escape character.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Value = Replace(Value, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Value
    End Function

    ''' <summary>
    ''' Appends DT1 row X to TDataRc as a new record and advances CN, which becomes that record's
    ''' Number.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer)
        On Error Resume Next
        With TDataRc
            .AddNew()
            CN = CN + 1
            .Fields("Number").Value = CN
            .Fields("NumInv").Value = DT1.Rows(X).Item("Number").ToString
            .Fields("RecInv").Value = DT1.Rows(X).Item("NumInv").ToString
            .Fields("CodeInv").Value = DT1.Rows(X).Item("CodeInv").ToString
            .Fields("NoInv").Value = DT1.Rows(X).Item("NoInvE").ToString
            .Fields("Date").Value = DT1.Rows(X).Item("Date").ToString
            ' The row is already in the selected currency, so its summed totals are stored
            ' unchanged along with the form's currency fields.
            If DT1.Rows(X).Item("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("Total").Value = DT1.Rows(X).Item("SGG_Total").ToString
                .Fields("SolRet").Value = DT1.Rows(X).Item("SG_SolRet").ToString
            Else
                ' The direction of the ratio depends on user setting 33. Example: the row's SolM
                ' is 3.75 and the form's is 1. With the setting on, R1 = 3.75 and a Total of 100
                ' becomes 375; with it off, R1 = 1/3.75 and the Total becomes 26.67 when rounded
                ' to two digits. Val(SolM.Text) is nonzero because CmdOk and the Leave handler
                ' replace 0 with 1.
                If Users_Check(33) Then
                    R1 = Val(DT1.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                Else
                    R1 = Val(SolM.Text) / Val(DT1.Rows(X).Item("SolM").ToString)
                End If
                ' "Different" is the extra SMoney entry added in Load. It keeps each row's own
                ' currency, rate and totals instead of converting them.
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
                    ' Both Total and SolRet are scaled by the same R1 and rounded to Users_Digits
                    ' places.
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
            ' The SGroup column exists in DT1 only when Check06 added it to the query through S;
            ' otherwise the field is stored blank.
            If Check06.Checked = True Then
                .Fields("SGroup").Value = DT1.Rows(X).Item("SGroup").ToString
            Else
                .Fields("SGroup").Value = ""
            End If
            ' Rows are grouped per invoice and account rather than per item, so the item-level
            ' fields are filled with zero or blank.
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
            ' These are the summed quantity aliases from the grouped query, not raw item
            ' quantities.
            .Fields("QtyIn").Value = DT1.Rows(X).Item("SQtyIn").ToString
            .Fields("QtyOut").Value = DT1.Rows(X).Item("SQtyOut").ToString
            .Fields("SSend").Value = DT1.Rows(X).Item("SSendE").ToString
            ' Both date fields take the movement date.
            .Fields("Date1").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Date2").Value = DT1.Rows(X).Item("Date").ToString
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Update()
            ' The running count in the title shows progress while rows are copied.
            Text = "Warehouse Statement ..." & CN
        End With
    End Sub

    Private Sub MoveAC()
        On Error Resume Next
        ' Reopens the local Jet temp database in the Temp folder under the startup path, so every
        ' run starts on a fresh connection.
        Me.Cursor = Cursors.WaitCursor
        S1 = ""
        CN = 0
        If dbTemp.State = ConnectionState.Open Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        'الحركات المفتوحة
        TTi = Get_TableName()
        ' Creates a new temp table for the rows of the current database.
        Create_Tables(TTi, 1)

        ' Unless Check09 is ticked, only rows whose SSend holds the posted-status literal are
        ' included.
        If Check09.Checked = False Then
            S1 &= " And [SSend] = 'مرحل'"
        End If
        ' Every unticked transaction type in List1 is excluded by its NoInvE text.
        For I = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then
                S1 &= " And [NoInvE] <> '" & List1.Items(I) & "'"
            End If
        Next

        ' List2 holds every type, ticked only where the user has the matching permission in
        ' Add_List1. Types missing from List1 are therefore still excluded here.
        For I = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(I) Then
                S1 &= " And [NoInvE] <> '" & List2.Items(I) & "'"
            End If
        Next

        ' User setting 34 off hides SP rows. SQL Server compares SP with the string 'False', while
        ' Access and MySql compare it with a boolean.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then '  SP  When DataBase is SQLServer
            S1 &= " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then '  SP  When DataBase is Access Or MySql
            S1 &= " And [SP] = False"
        End If

        ' Adding SGroup to the SELECT list and the GROUP BY splits each group's rows apart only
        ' when Check06 is ticked.
        If Check06.Checked = True Then
            S = ", SGroup"
        Else
            S = ""
        End If

        ' The code filter is applied only when SName is non-empty, which happens after
        ' SCode_TextChanged has found the account. An unknown code therefore means no account
        ' filter.
        If SName.Text <> "" Then S1 &= " And [Code] = '" & SqlText(SCode.Text) & "'"
        If Customer.Text <> "" Then S1 &= " And [CCode] = '" & SqlText(CCode.Text) & "'"
        If SGroup.Text <> "" Then S1 &= " And [SGroup] = '" & SqlText(SGroup.Text) & "'"

        ' The stock filter is always added. SStock_SelectedIndexChanged disables CmdOk when the
        ' selected stock is blank.
        S1 &= " And [Stock] = '" & SqlText(SStock.Text) & "'"
        ' Excludes rows whose NoInv holds the given literal and rows with CodeInv 4.
        S1 &= " And [NoInv] <> 'نموذج صنع' And [CodeInv] <> 4"

        ' S1 was built with bracketed column names. For MySql it passes through Replace_MySql
        ' before being joined to the unbracketed MySql query.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If

        ' Opens the recordset that Add_To_Ti writes into. It must be opened before the copy loop
        ' below.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        'تخزين البيانات فى DataTable
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Sums QtyIn, QtyOut, GG_Total and G_SolRet per invoice, account, customer and stock.
            ' SVAT carries VAT only for CodeInv 6. Dates use the R_Date format; the Access query
            ' wraps them in # instead of quotes.
            GSQLCmd = New SqlCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("Select Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Date >= '" & Format(FDate.Value, R_Date) & "' And Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & " Group By Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' DoEvents keeps the window painting during long copies; the Building flag blocks reentry.
        For Y = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, Y)
            Application.DoEvents()
        Next
        ' Empties DT1 so the next database's rows are loaded into an empty table.
        DT1.Clear()
        TDataRc.Close()

        ' Walks older databases, starting from Users_DataBase. Each database that connects
        ' supplies the name of the one before it. The loop ends when that name is empty or a
        ' connection fails (PassGo is False).
        If Check19.Checked = True Then
            Dim GetOldDatabase As String
            Dim ConNum As Integer = 0
            GetOldDatabase = Users_DataBase
            Do Until GetOldDatabase = ""
                ' Numbering restarts for each older database. The renumbering after the loop makes
                ' it continuous again.
                CN = 0
                OldGeneralConnection(GetOldDatabase, False)
                If PassGo = True Then
                    ' The second temp table is created only on the first successful connection,
                    ' and every later database appends to it.
                    If ConNum = 0 Then
                        'الحركات الاولى
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If

                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Unlike the first query there is no date range here, only Number > 0. All
                        ' rows matching S1 are taken from each older database.
                        OldGSQLCmd = New SqlCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], SSendE , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END Order By [Date], [Number]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT1.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDbCommand("Select [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([GG_Total]) AS SGG_Total, Sum([G_SolRet]) AS SG_SolRet, SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT From Stock_F_G WHERE [Number] > 0" & S1 & " Group By [Number], [NumInv], [CodeInv], NoInvE , [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [Stock]" & S & ", [G_Note], SSendE , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) Order By [Date], [Number]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT1.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySqlCommand("Select Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(GG_Total) AS SGG_Total, Sum(G_SolRet) AS SG_SolRet, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G WHERE Number > 0" & S1 & " Group By Number, NumInv, CodeInv, NoInvE, Date, Money, RMoney, SolM, Code, Name, CCode, Customer, Note, Stock" & S & ", G_Note, SSendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END Order By Date, Number", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT1.Load(OldMyDR)
                        OldMyDR.Close()
                    End If

                    For Y = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, Y)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    ConNum += 1
                    'تخزين اسم قاعدة البيانات التى قبلها
                    GetOldDatabase = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read()
                        GetOldDatabase = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read()
                        GetOldDatabase = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read()
                        GetOldDatabase = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    GetOldDatabase = ""
                    ' A failed connection ends the chain and takes one from ConNum, which decides
                    ' below whether renumbering runs.
                    ConNum -= 1
                End If
                ' All three old connections are closed on every pass, whichever database type is
                ' in use.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            Loop

            'بعد الترقيم
            If ConNum > 0 Then
                ' Renumbers every combined row from 1 in Date, then Number order, giving one
                ' sequence across all older databases.
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do Until TDataRc.EOF = True
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                Loop
                TDataRc.Close()
            End If

        End If

        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills List1 only with the transaction types the user is permitted for. List2 gets every
    ''' type, ticked only where permitted; MoveAC reads both. Permission 51 controls both the
    ''' purchase types and Opening Inventory.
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

        ' Selects the first entry so each list has a current item.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmBAE46_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Suggests the date range from Stock_F and fills the group, stock and currency lists.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Read_Group(SGroup)
        Read_Stock(SStock)
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        ' "Different" is appended after Read_Money with a matching "" in LRMoney and "1" in LSolM.
        ' This keeps all three lists index-aligned for SMoney_SelectedIndexChanged.
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "Different"
        SName.Text = ""
        Customer.Text = ""
        ' Starts with the stock last used, which CmdOk stores in tGroup.
        SStock.Text = tGroup
    End Sub

    ''' <summary>
    ''' Builds the temp tables, then copies the codes, names, currency, stock, dates and checkbox
    ''' states into shared variables before opening FrmBNE46. User setting 10 decides between a
    ''' modeless and a modal window.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim Form As New FrmBNE46
        If Building Then Exit Sub
        Building = True
        ' A zero, empty or non-numeric SolM becomes 1 before MoveAC, so Add_To_Ti never divides by
        ' zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        Building = False
        Me.Text = "Warehouse Statement ..."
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

        If Users_Check(10) Then
            Form.Show(Me)
        Else
            Form.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the account name in ACC_A for the typed code, ignoring NoName rows. A found name is
    ''' what turns on the account filter in MoveAC.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
            End If
            ' Empties the lookup table so the row count checked on the next keystroke reflects
            ' only that lookup.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Same lookup as for SCode, against ACC_B. A non-empty Customer enables the CCode
                ' filter in MoveAC.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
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
    ''' F4 opens the account picker, seeded with the current code and name through tCode and tName,
    ''' when permission 1 allows it. On OK or Yes, column 1 of the chosen row becomes the code,
    ''' which fires the name lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALE1
            Dim result As Integer
            tCode = SCode.Text
            tName = SName.Text
            result = Form.ShowDialog(Me)
            If result = DialogResult.OK Or result = DialogResult.Yes Then SCode.Text = Form.DG(1, Form.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            ' Same picker flow for customers, using FrmALE5.
            Dim Form As New FrmALE5
            Dim result As Integer
            tCode = CCode.Text
            tName = Customer.Text
            result = Form.ShowDialog(Me)
            If result = DialogResult.OK Or result = DialogResult.Yes Then CCode.Text = Form.DG(1, Form.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Moves the hidden lists to the same index as SMoney, then copies their text into SolM and
    ''' RMoney. For example, choosing "Different" gives SolM 1 and an empty RMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' This keeps SolM from being zero, empty or non-numeric once the box is left, and CmdOk
        ' checks it again, so dividing by Val(SolM.Text) never uses 0.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub SStock_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SStock.SelectedIndexChanged
        ' The report needs a stock, since MoveAC always filters on it.
        If SStock.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub


    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Shift+left-click hands List1 to Change_CheckedListBox and assigns the returned list
            ' back to List1.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
