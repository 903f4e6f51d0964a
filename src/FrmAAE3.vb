' Builds a trial-balance table in a temporary Access database from the ledger tables, then opens
' FrmANE3 to show it. On load the form fills the date range, the two voucher-type checklists and
' the currency lists. CmdOk_Click runs Mezan, which creates a fresh temp table and, when Check2 is
' on, seeds it with NoName accounts. Mezan then runs two grouped ledger queries, one keyed on
' E_Code and one on CodeD with the sums swapped, and passes each result in DT1 to Add_to_Mezan,
' which adds the amounts into TDataRc. DT1, TDataRc, S1, S2 and CN are shared between the two
' methods, so Mezan must have opened dbTemp and set TTi before Add_to_Mezan runs. Only when Built
' ends up True are the settings copied into shared variables and the viewer opened.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmAAE3
    ''' <summary>
    ''' Progress counter shown in the title bar. Mezan resets it, and it grows by one for each
    ''' seeded row, each ledger row and each step up the CodeR chain.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan: a row whose SCode falls outside the Code1/Code2 range is
    ''' skipped.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Set False at the start of Mezan and True only when Mezan reaches its end. CmdOk_Click opens
    ''' the viewer only when it is True.
    ''' </summary>
    Dim Built As Boolean
    ''' <summary>
    ''' Code-range WHERE fragment. It is rebuilt before each query because the filtered column
    ''' changes: [Code] for the seed, E_Code for the first pass, CodeD for the second.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' Filters built once per Mezan call from Check3, the unchecked voucher types and the
    ''' permission flags. The same fragment is appended to both ledger queries.
    ''' </summary>
    Dim S2 As String
    ''' <summary>
    ''' Holds the current query result. It is cleared after each pass so the next Load does not keep
    ''' the earlier rows.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' ADODB recordset on the temp table TTi. Open_Rec reopens it for every lookup by code, so it
    ''' always points at the row being changed.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney. Read_Money fills it, and "" is added to pair
    ''' with the "Different" entry.
    ''' </summary>
    Dim LRMoney As New ListBox
    ''' <summary>
    ''' Hidden list of rates kept index-aligned with SMoney. Val(LSolM.Text) is the rate used when a
    ''' single currency is chosen, and "1" pairs with "Different".
    ''' </summary>
    Dim LSolM As New ListBox

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal by doubling each quote. Under MySQL it first
    ''' doubles backslashes as well, e.g. a\b'c becomes a\\b''c, while on the other engines only the
    ''' quote is doubled: a\b''c.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Adds each in-range DT1 row into the temp table. It finds or creates the row for SCode, adds
    ''' SMaden and SDaen (converted by rate when needed), and recomputes the net columns. When
    ''' Check2 is on, it then climbs the CodeR chain and adds the same amounts to every ancestor row
    ''' already present in the temp table.
    ''' </summary>
    Private Sub Add_to_Mezan()
        ' A failing field write or lookup is passed to Mezan, which stops the build and shows it.
        On Error GoTo 0
        Dim S_Count As Integer

        For S_Count = 0 To DT1.Rows.Count - 1
            Ok = True
            ' An empty bound leaves that end open. The checks compare strings, so with Code1 =
            ' "100" and no Code2, "099" is rejected but "2" is kept, because "2" sorts after
            ' "100".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(S_Count).Item("SCode").ToString < Code1.Text Then Ok = False
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(S_Count).Item("SCode").ToString > Code2.Text Then Ok = False
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(S_Count).Item("SCode").ToString < Code1.Text Then Ok = False
                If DT1.Rows(S_Count).Item("SCode").ToString > Code2.Text Then Ok = False
            End If
            '==============
            If Ok = True Then
                ' When the lookup finds no row for this code, a new row is started with zero Maden
                ' and Daen, so the additions below start from 0. An existing row, such as one
                ' added by the other pass or seeded by Mezan, is added to instead.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT1.Rows(S_Count).Item("SCode").ToString & "'") = 0 Then
                    TDataRc.AddNew()
                    TDataRc.Fields("NoName").Value = False
                    ' Ledger rows carry the number as SNumCode, while the NoName seed in Mezan
                    ' reads SNumber.
                    TDataRc.Fields("Number").Value = DT1.Rows(S_Count).Item("SNumCode").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(S_Count).Item("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(S_Count).Item("SName").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(S_Count).Item("SCodeR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    '=============تعديل المدين والدائن حسب عملة المحول المسجل
                    If SMoney.Text = "Different" Then
                        TDataRc.Fields("Money").Value = DT1.Rows(S_Count).Item("SMoney").ToString
                        TDataRc.Fields("RMoney").Value = DT1.Rows(S_Count).Item("SRMoney").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(S_Count).Item("SSolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("RMoney").Value = RMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    '============
                End If
                '=============تعديل المدين والدائن حسب عملة المحول المسجل
                If SMoney.Text = "Different" Then
                    ' Only in "Different" mode do the rows carry the entry's own currency S_Money
                    ' and rate S_SolM. When these differ from the row's stored Money, the amounts
                    ' are scaled by the rate ratio. With SMaden = 100, S_SolM = 5 and SSolM = 2,
                    ' Maden grows by 100*5/2 = 250 when Users_Check(33) is True, and by 100*2/5 =
                    ' 40 otherwise, rounded to Users_Digits.
                    If TDataRc.Fields("Money").Value <> DT1.Rows(S_Count).Item("S_Money").ToString Then 'الاسم المستعار
                        If Users_Check(33) = True Then
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(S_Count).Item("SMaden").ToString) * (Val(DT1.Rows(S_Count).Item("S_SolM").ToString) / Val(DT1.Rows(S_Count).Item("SSolM").ToString))), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(S_Count).Item("SDaen").ToString) * (Val(DT1.Rows(S_Count).Item("S_SolM").ToString) / Val(DT1.Rows(S_Count).Item("SSolM").ToString))), Users_Digits)
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(S_Count).Item("SMaden").ToString) * (Val(DT1.Rows(S_Count).Item("SSolM").ToString) / Val(DT1.Rows(S_Count).Item("S_SolM").ToString))), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(S_Count).Item("SDaen").ToString) * (Val(DT1.Rows(S_Count).Item("SSolM").ToString) / Val(DT1.Rows(S_Count).Item("S_SolM").ToString))), Users_Digits)
                        End If
                    Else
                        ' Same currency as the entry, so the summed amounts are added without
                        ' conversion.
                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(S_Count).Item("SMaden").ToString), Users_Digits)
                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(S_Count).Item("SDaen").ToString), Users_Digits)
                    End If
                Else
                    ' In single-currency mode the SQL already converted each sum by LSolM, so the
                    ' amounts are added directly.
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(S_Count).Item("SMaden").ToString), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(S_Count).Item("SDaen").ToString), Users_Digits)
                End If
                '==========
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                TDataRc.Update()
                '=================
                If Check2.Checked = True Then
                    tCode = DT1.Rows(S_Count).Item("SCodeR").ToString
' Loop target for climbing one level at a time. Each pass reopens TDataRc on the ancestor's row.
Add:
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode & "'") > 0 Then
                        '=============تعديل المدين والدائن حسب عملة المحول المسجل
                        If SMoney.Text = "Different" Then
                            ' For an ancestor the rate ratio uses that ancestor's own stored SolM
                            ' instead of the row's SSolM. With SMaden = 10, S_SolM = 5 and
                            ' ancestor SolM = 2.5, Maden grows by 10*5/2.5 = 20 when
                            ' Users_Check(33) is True, and by 10*2.5/5 = 5 otherwise.
                            If TDataRc.Fields("Money").Value <> DT1.Rows(S_Count).Item("S_Money").ToString Then 'الاسم المستعار
                                If Users_Check(33) = True Then
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(S_Count).Item("SMaden").ToString) * (Val(DT1.Rows(S_Count).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(S_Count).Item("SDaen").ToString) * (Val(DT1.Rows(S_Count).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(S_Count).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(S_Count).Item("S_SolM").ToString))), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(S_Count).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(S_Count).Item("S_SolM").ToString))), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(S_Count).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(S_Count).Item("SDaen").ToString), Users_Digits)
                            End If
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(S_Count).Item("SMaden").ToString), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(S_Count).Item("SDaen").ToString), Users_Digits)
                        End If
                        '==========
                        TDataRc.Fields("RMaden").Value = 0
                        TDataRc.Fields("RDaen").Value = 0
                        If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If
                        TDataRc.Update()
                        '===========
                        tCode = TDataRc.Fields("CodeR").Value
                        Application.DoEvents()
                        CN += 1 : Me.Text = "Trial Balance ..." & CN
                        If tCode <> "" Then GoTo Add
                    End If
                End If
            End If
            '==========
            Application.DoEvents()
            ' Yields to the message loop so the title update is drawn during long builds.
            CN += 1 : Me.Text = "Trial Balance ..." & CN
        Next
    End Sub

    ''' <summary>
    ''' Runs the whole build in a fixed order. It opens a fresh temp table, seeds NoName accounts
    ''' when Check2 is on, and builds S2. It then runs the E_Code pass and the CodeD pass through
    ''' Add_to_Mezan, and finally drops empty rows when Check1 is off.
    ''' </summary>
    Private Sub Mezan()
        ' A failing statement stops the build and shows the error; the cursor and title are
        ' reset and Built stays False.
        On Error GoTo Mezan_Error
        ' Cleared first so that an error at any step leaves Built False and CmdOk_Click does not
        ' open the viewer.
        Built = False
        Dim Idx As Integer

        ' Clears the fragments and counter left over from the previous build.
        S1 = "" : S2 = "" : CN = 0
        Cursor = Cursors.WaitCursor
        ' State 1 is ADODB's open state. The connection is closed first so Open does not fail on
        ' an already-open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        ' The temp database lives in the Temp folder under the application's startup path and is
        ' opened through the Jet 4.0 provider.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Each build gets a new table name in TTi, and Create_Tables is called for it before the
        ' recordset is opened on the whole table for AddNew.
        TTi = Get_TableName()
        Create_Tables(TTi, 3)
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Seeds rows only when Check2 is on, because the parent rollup in Add_to_Mezan can add
        ' only to ancestor rows already present. Seeded rows start at zero and are marked NoName
        ' True, while rows added from the ledger are marked False.
        If Check2.Checked = True Then
            If Code1.Text <> "" And Code2.Text = "" Then
                ' The range is applied on the account's [Code], with both bounds escaped by
                ' Sql_Text.
                S1 = " And [Code] >= '" & Sql_Text(Code1.Text) & "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And [Code] <= '" & Sql_Text(Code2.Text) & "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And [Code] >= '" & Sql_Text(Code1.Text) & "' And [Code] <= '" & Sql_Text(Code2.Text) & "'"
            End If

            ' The three engines differ in syntax only. SQL Server compares NoName with the literal
            ' 'True', Access with True, and MySQL uses unbracketed names with S1 passed through
            ' Replace_MySql first.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1 & SSP(0), GSQLConnection)
                GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1 & SSP(0), AccessConnection)
                AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close()
                '=========
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                S1 = Replace_MySql(S1)
                MySQLCmd = New MySqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE NoName = True" & S1 & SSP(0), MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close()
            End If
            '==========
            For Idx = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew() : CN += 1
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("Number").Value = DT1.Rows(Idx).Item("SNumber").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(Idx).Item("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(Idx).Item("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(Idx).Item("SCodeR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                '=============تعديل المدين والدائن حسب عملة المحول المسجل
                If SMoney.Text = "Different" Then
                    TDataRc.Fields("Money").Value = DT1.Rows(Idx).Item("SMoney").ToString
                    TDataRc.Fields("RMoney").Value = DT1.Rows(Idx).Item("SRMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(Idx).Item("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("RMoney").Value = RMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                '============
                Me.Text = "Trial Balance ..." & CN
                TDataRc.Update() : Application.DoEvents()
            Next
            ' Clears the seed rows so they are not mixed into the first ledger pass.
            DT1.Clear()
        End If

        ' With Check3 off, only ledger rows whose SSend equals the literal shown are kept.
        If Check3.Checked = False Then S2 = S2 & " And SSend = 'مرحل'"
        ' Each unchecked voucher type adds one exclusion. An unchecked "Sales" in List1 or List2
        ' appends " And NoInvE <> 'Sales'", so a type unchecked in either list is excluded even if
        ' it is checked in the other.
        For Idx = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(Idx) = False Then
                S2 = S2 & " And NoInvE <> '" & List1.Items(Idx) & "'"
            End If
        Next
        For Idx = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(Idx) = False Then
                S2 = S2 & " And NoInvE <> '" & List2.Items(Idx) & "'"
            End If
        Next
        '=====
        If Users_CheckL(61) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 5" 'كود المبيعات
        If Users_CheckL(51) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 6" 'كود المشتريات
        If Users_CheckL(121) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 9" 'كود فوترة المشتريات

        If Users_CheckL(61) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 5" 'كود المبيعات
        If Users_CheckL(51) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 6" 'كود المشتريات
        If Users_CheckL(121) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 9" 'كود فوترة المشتريات

        ' Rebuilt on E_Code for the first pass, so the range selects ledger rows by their E_Code
        ' account.
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And E_Code >= '" & Sql_Text(Code1.Text) & "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And E_Code <= '" & Sql_Text(Code2.Text) & "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And E_Code >= '" & Sql_Text(Code1.Text) & "' And E_Code <= '" & Sql_Text(Code2.Text) & "'"
        Else
            S1 = ""
        End If
        '======================================================================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            If SMoney.Text = "Different" Then
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
            Else
                If Users_Check(33) = True Then
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                Else
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                End If
            End If
            GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            If SMoney.Text = "Different" Then
                ' Same query as for SQL Server, except that Access needs dates between #
                ' delimiters rather than quotes.
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
            Else
                If Users_Check(33) = True Then
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                Else
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                End If
            End If
            AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close()
            '=========================================================================================

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If SMoney.Text = "Different" Then
                MySQLCmd = New MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
            Else
                If Users_Check(33) = True Then
                    MySQLCmd = New MySqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                Else
                    MySQLCmd = New MySqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                End If
            End If
            MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close()
        End If
        ' Adds the first pass's results to the E_Code accounts.
        Add_to_Mezan()
        DT1.Clear()
        '======================================================================================
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And CodeD >= '" & Sql_Text(Code1.Text) & "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And CodeD <= '" & Sql_Text(Code2.Text) & "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And CodeD >= '" & Sql_Text(Code1.Text) & "' And CodeD <= '" & Sql_Text(Code2.Text) & "'"
        Else
            S1 = ""
        End If
        '======================================================================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            If SMoney.Text = "Different" Then
                ' Second pass, grouped per CodeD account, with E_Maden summed into SDaen and
                ' E_Daen into SMaden. An entry from account A to CodeD B with E_Maden 50 therefore
                ' adds 50 to A's Maden in the first pass and 50 to B's Daen here.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
            Else
                If Users_Check(33) = True Then
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                Else
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                End If
            End If
            GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            If SMoney.Text = "Different" Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
            Else
                If Users_Check(33) = True Then
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                Else
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                End If
            End If
            AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close()
            '=========================================================================================

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If SMoney.Text = "Different" Then
                MySQLCmd = New MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
            Else
                If Users_Check(33) = True Then
                    MySQLCmd = New MySqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                Else
                    MySQLCmd = New MySqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                End If
            End If
            MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close()
        End If
        ' Adds the second pass's results to the CodeD accounts and, when Check2 is on, to their
        ' ancestors.
        Add_to_Mezan()
        DT1.Clear()
        '==========================================================================================
        TDataRc.Close()
        ' With Check1 off, rows whose four amounts are all zero are removed, including seeded
        ' NoName rows that received nothing.
        If Check1.Checked = False Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        Cursor = Cursors.Default : dbTemp.Close() : Me.Text = "Trial Balance ..."
        '=======================
        Built = True
        Exit Sub
' Shows the message, then uses Resume to leave the error handler, so the On Error Resume Next at
' Mezan_Fail can take effect.
Mezan_Error:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume Mezan_Fail
Mezan_Fail:
        ' Each close is attempted on its own. A reader that is Nothing or already closed, or a
        ' closed recordset, must not stop the rest of the cleanup.
        On Error Resume Next
        GDR.Close() : AccessDR.Close() : MyDR.Close()
        DT1.Clear() : TDataRc.Close() : dbTemp.Close()
        Cursor = Cursors.Default : Me.Text = "Trial Balance ..."
    End Sub

    ''' <summary>
    ''' Fills the two voucher-type checklists from permission flags. List1 gets only the permitted
    ''' types, checked. In most branches List2 also gets the types the user lacks, unchecked, so
    ''' Mezan excludes them. Mezan compares these display names against NoInvE, so they must match
    ''' the stored values exactly.
    ''' </summary>
    Private Sub Add_List1()
        ' A failing permission lookup or item add is skipped, so the lists are filled as far as
        ' possible.
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
        '=======
        If Users_CheckL(21) = True Then
            List1.Items.Add("Journal Voucher", True) : List1.Items.Add("Cash Voucher", True)
            List2.Items.Add("Journal Voucher", True) : List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False) : List2.Items.Add("Cash Voucher", False)
        End If
        If Users_CheckL(31) = True Then
            List1.Items.Add("Receipt Voucher", True) : List1.Items.Add("Payment Voucher", True)
            List2.Items.Add("Receipt Voucher", True) : List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False) : List2.Items.Add("Payment Voucher", False)
        End If
        If Users_CheckL(61) = True Then
            List1.Items.Add("Sales", True) : List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True) : List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True) : List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True) : List2.Items.Add("Returned Cash Sales", True)
        ElseIf Users_CheckL(121) = False Then
            List2.Items.Add("Sales", False) : List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False) : List2.Items.Add("Returned Cash Sales", False)
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True) : List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True) : List2.Items.Add("Returned Purchases", True)
        ElseIf Users_CheckL(121) = False Then
            List2.Items.Add("Purchases", False) : List2.Items.Add("Returned Purchases", False)
        End If
        ' Users_CheckL(121) with neither 61 nor 51 grants both the sales and purchase types. With
        ' 121 and 51 True but 61 False, the sales types appear in neither list.
        If Users_CheckL(121) = True And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("Sales", True) : List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True) : List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True) : List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True) : List2.Items.Add("Returned Cash Sales", True)
            List1.Items.Add("Purchases", True) : List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True) : List2.Items.Add("Returned Purchases", True)
        End If
        If Users_CheckL(71) = True Then
            List1.Items.Add("Products Out", True) : List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True) : List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)
            List2.Items.Add("Products Out", True) : List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True) : List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False) : List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False) : List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        ' Opening Inventory follows the same flag as Purchases, Users_CheckL(51).
        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        '================
        If Users_CheckL(121) = True Then
            List1.Items.Add("Purchase Invoice", True) : List1.Items.Add("Purchase Return", True)
            List1.Items.Add("Expenses Invoice", True)
            List2.Items.Add("Purchase Invoice", True) : List2.Items.Add("Purchase Return", True)
            List2.Items.Add("Expenses Invoice", True)
        Else
            List2.Items.Add("Purchase Invoice", False) : List2.Items.Add("Purchase Return", False)
            List2.Items.Add("Expenses Invoice", False)
        End If


        ' Credit Wages and Advances depend on Users_EmpChk, while Pay Wages depends on
        ' Users_CheckL(41).
        If Users_EmpChk(31) = True Then
            List1.Items.Add("Credit Wages", True)
            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If
        If Users_CheckL(41) = True Then
            List1.Items.Add("Pay Wages", True)
            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If
        If Users_EmpChk(51) = True Then
            List1.Items.Add("Advances", True)
            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If
        ' On an empty list, setting index 0 raises an error, which On Error Resume Next skips.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Loads the default date range for ACC_E, then the lists, then the currencies. "Different" is
    ''' appended last together with "" and "1", so all three currency lists keep the same indexes,
    ''' and multi-currency mode is chosen by default.
    ''' </summary>
    Private Sub FrmAAE3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("Different") : LRMoney.Items.Add("") : LSolM.Items.Add("1")
        SMoney.Text = "Different"
    End Sub

    ''' <summary>
    ''' The button is disabled during Mezan because its DoEvents calls would otherwise let a second
    ''' click start another build on the same shared state. The settings are copied into shared
    ''' variables for FrmANE3 only after a successful build. The viewer opens modeless or modal
    ''' depending on Users_Check(10).
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim F_Trial As New FrmANE3

        CmdOk.Enabled = False : Mezan() : CmdOk.Enabled = True
        If Built = False Then Exit Sub
        tCodeR = SMoney.Text : F_Date = FDate.Value : T_Date = TDate.Value
        Checks(1) = Check1.Checked : Checks(2) = Check2.Checked
        If Users_Check(10) = True Then F_Trial.Show(Me) Else F_Trial.ShowDialog(Me)
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALE1 lookup, with the current text passed through tCode. On OK or Yes,
    ''' column 1 of the chosen row becomes the code. Errors, for example when there is no current
    ''' row, leave Code1 unchanged.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F_ACode As New FrmALE1 : tCode = Code1.Text
            Dim Result As Integer = F_ACode.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                Code1.Text = F_ACode.DG.Item(1, F_ACode.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_KeyDown, filling the upper bound of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F_ACode As New FrmALE1 : tCode = Code2.Text
            Dim Result As Integer = F_ACode.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                Code2.Text = F_ACode.DG.Item(1, F_ACode.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hidden rate and currency lists on the same index as SMoney, and shows the matching
    ''' entry in RMoney. Choosing "Different" selects "" and "1".
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Forwards the event to the form's OnMouseDown first. Only a left click with Shift held
    ''' replaces List1 with the result of Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
