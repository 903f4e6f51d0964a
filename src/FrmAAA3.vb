''' <summary>
''' Totals the Maden and Daen amounts of the ACC_D_E rows in a date range for each account, and
''' writes the results into a temporary Access table that FrmANA3 then shows. CmdOk_Click runs
''' Mezan. Mezan recreates the temp table and, when Check2 is on, first seeds it with the NoName
''' accounts. It then runs two grouped queries: one keyed on E_Code and one keyed on CodeD, where
''' Maden and Daen swap sides. After each query, Add_to_Mezan folds the rows of DT1 into the temp
''' table and can also push the amounts along the CodeR links. Currency conversion is done either in
''' SQL, using the rate of one chosen currency, or row by row in code when the "مختلفة" entry is
''' chosen. The fields CN, S1, S2, DT1 and TDataRc are working state for one build, and Mezan resets
''' them at its start.
''' </summary>
Public Class FrmAAA3
    ''' <summary>
    ''' Progress counter shown in the title bar. Mezan sets it back to 0, and it then grows by one
    ''' for each seeded row, each filtered DT1 row and each CodeR step, so the number is a running
    ''' count of work done rather than of accounts.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Result of the code-range test for the current DT1 row in Add_to_Mezan. It is set True again
    ''' before each row, so one row's result never carries over to the next.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Set False at the start of Mezan and True only on its last normal line. An error jumps to the
    ''' handler and leaves it False, and CmdOk_Click then opens nothing.
    ''' </summary>
    Dim Built As Boolean
    ''' <summary>
    ''' Holds the code-range condition for the query being built. It is rebuilt before each query
    ''' because each one filters a different column: [Code], E_Code or CodeD.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' Holds the conditions that both ACC_D_E passes share: the SSend state, the excluded NoInv
    ''' values and the excluded Code values. It is built once and appended to every query after S1.
    ''' </summary>
    Dim S2 As String
    ''' <summary>
    ''' Shared result table for every query. Clear removes only the rows, so the columns from an
    ''' earlier Load stay and later loads add their own columns next to them.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Recordset over the temp table. Open_Rec reopens it for each lookup, so after any call it
    ''' points at whatever the last query selected.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney. SMoney_SelectedIndexChanged selects the same
    ''' index here, and the selected text is copied into RMoney.
    ''' </summary>
    Dim LRMoney As New ListBox
    ''' <summary>
    ''' Hidden list of rates, index-aligned with SMoney. Its selected text, read through Val, is the
    ''' rate used when a single currency is chosen. The "مختلفة" entry pairs with "1".
    ''' </summary>
    Dim LSolM As New ListBox


    ''' <summary>
    ''' Makes a value safe to place inside a single-quoted SQL literal by doubling each quote, so
    ''' O'Neil becomes O''Neil. For MySQL, backslashes are doubled first because that server treats
    ''' a backslash as an escape character, so a\b becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Folds each row of DT1 into the temp table. A row is kept only if its SCode lies within the
    ''' Code1/Code2 range. The matching temp row is found by Code, or added if none exists. The
    ''' row's amounts are added, with conversion when needed, and RMaden/RDaen are recomputed. When
    ''' Check2 is on, the same amounts are then added to each row reached through CodeR. Mezan calls
    ''' this once per pass, and its errors go to Mezan's handler.
    ''' </summary>
    Private Sub Add_to_Mezan()
        ' Turns off any local handler, so a failure here rises to Mezan_Error in the caller, which
        ' cleans up and leaves Built False.
        On Error GoTo 0
        Dim i As Integer
        For i = 0 To DT1.Rows.Count - 1
            Ok = True
            ' The codes are compared as strings, not as numbers. For example, "9" is greater than
            ' "10" and "12" is greater than "112", so the range follows text order. An empty box
            ' means that end of the range is open.
            If Not Code1.Text = "" And Code2.Text = "" Then
                If DT1.Rows(i).Item("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Not Code2.Text = "" Then
                    If DT1.Rows(i).Item("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Not Code1.Text = "" And Not Code2.Text = "" Then
                        If DT1.Rows(i).Item("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(i).Item("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            If Ok = True Then
                ' A return of 0 is treated as "no temp row has this code yet", and a new row is
                ' started. Otherwise TDataRc stays on the found row and the amounts below add to
                ' its existing totals.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT1.Rows(i).Item("SCode").ToString.Replace("'", "''") & "'") = 0 Then
                    ' New rows start at zero so that the additions below build the first total.
                    ' They get NoName False, which keeps them apart from the rows seeded in Mezan.
                    TDataRc.AddNew()
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("Number").Value = DT1.Rows(i).Item("SNumCode").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(i).Item("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(i).Item("SName").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(i).Item("SCodeR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    ' With "مختلفة", each account keeps its own Money, RMoney and SolM from the
                    ' query. Otherwise every row is stamped with the currency chosen in the form,
                    ' because the SQL has already converted the amounts into it.
                    If SMoney.Text = "مختلفة" Then
                        TDataRc.Fields("Money").Value = DT1.Rows(i).Item("SMoney").ToString
                        TDataRc.Fields("RMoney").Value = DT1.Rows(i).Item("SRMoney").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(i).Item("SSolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("RMoney").Value = RMoney.Text
                        ' LSolM.Text is the rate paired with the selected SMoney item. Val returns
                        ' 0 for empty text.
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If
                ' The S_Money and S_SolM columns exist only in the "مختلفة" queries, which is why
                ' they are read only inside this branch.
                If SMoney.Text = "مختلفة" Then
                    ' Compares the currency stored on the temp row with the currency of this group
                    ' of entries. The amounts are converted only when the two differ.
                    If TDataRc.Fields("Money").Value <> DT1.Rows(i).Item("S_Money").ToString Then
                        If Users_Check(33) = True Then
                            ' Converts with the ratio of the entry's rate to the account's rate.
                            ' For example, SMaden 100 with S_SolM 2 and SSolM 4 adds 100*2/4 = 50,
                            ' rounded to Users_Digits places.
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i).Item("SMaden").ToString) * (Val(DT1.Rows(i).Item("S_SolM").ToString) / Val(DT1.Rows(i).Item("SSolM").ToString))), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i).Item("SDaen").ToString) * (Val(DT1.Rows(i).Item("S_SolM").ToString) / Val(DT1.Rows(i).Item("SSolM").ToString))), Users_Digits)
                        Else
                            ' Uses the opposite ratio. The same example gives 100*4/2 = 200.
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i).Item("SMaden").ToString) * (Val(DT1.Rows(i).Item("SSolM").ToString) / Val(DT1.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i).Item("SDaen").ToString) * (Val(DT1.Rows(i).Item("SSolM").ToString) / Val(DT1.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                        End If
                    Else
                        ' Same currency, so the sums are added as they are and only rounded.
                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                    End If
                Else
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                End If
                ' Only one of RMaden and RDaen ends up non-zero: it holds the difference on the
                ' larger side. For example, Maden 150 and Daen 40 give RMaden 110 and RDaen 0.
                ' Equal totals leave both at 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                ' Writes the new or changed row before TDataRc is reopened for the chain lookup
                ' below.
                TDataRc.Update()
                '================================
                If Check2.Checked = True Then
                    tCode = DT1.Rows(i).Item("SCodeR").ToString
                    Do
                        ' Only existing rows are updated here. Rows reached through CodeR are
                        ' never created, so a link must point to a row that is already in the
                        ' table, for example one seeded by Mezan.
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode.Replace("'", "''") & "'") > 0 Then
                            If SMoney.Text = "مختلفة" Then
                                If TDataRc.Fields("Money").Value <> DT1.Rows(i).Item("S_Money").ToString Then
                                    If Users_Check(33) = True Then
                                        ' Divides by the SolM stored on the row reached by the
                                        ' link, not by the rate of the DT1 row, because that row
                                        ' may be held in its own currency.
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i).Item("SMaden").ToString) * (Val(DT1.Rows(i).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i).Item("SDaen").ToString) * (Val(DT1.Rows(i).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            TDataRc.Update()
                            ' Moves one step further along the chain, using the CodeR of the row
                            ' just updated.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            ' A code with no temp row ends the chain early, and the amounts stop
                            ' being passed on at that point.
                            Exit Do
                        End If
                        ' Keeps the window responsive and redraws the title while long chains are
                        ' walked.
                        Application.DoEvents()
                        CN = CN + 1 : Me.Text = "ميزان المراجعة ..." & CN
                    Loop While tCode <> ""
                End If
                '================================
            End If
            Application.DoEvents()
            CN = CN + 1 : Me.Text = "ميزان المراجعة ..." & CN
        Next i
    End Sub


    ''' <summary>
    ''' Runs one full build into a new temp table. It opens the local Temp.mdb, gets a table name
    ''' and creates the table. It optionally seeds the NoName accounts, then builds the shared
    ''' filters and runs the E_Code pass and the CodeD pass through Add_to_Mezan. Finally it deletes
    ''' all-zero rows unless Check1 is on. Each SQL statement is chosen for SQL Server, Access or
    ''' MySQL, which differ in date delimiters, boolean literals and bracketed names.
    ''' </summary>
    Private Sub Mezan()
        ' A failing statement stops the build and shows the error; the cursor and title are
        ' reset and Built stays False.
        On Error GoTo Mezan_Error
        ' Clears the state left by any earlier build, so a failed or repeated run cannot reuse old
        ' filters or a True result.
        Built = False
        S1 = ""
        S2 = ""
        CN = 0
        Me.Cursor = Cursors.WaitCursor
        ' A State of 1 means the ADO connection is open. It is closed first so that Open does not
        ' fail on an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        ' The table name in TTi is used by every temp query in this build, including those inside
        ' Add_to_Mezan.
        Create_Tables(TTi, 3)
        ' Opens the whole new table so that AddNew can be used directly while seeding the NoName
        ' rows.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        '================================
        If Check2.Checked = True Then
            ' The same range rule as Add_to_Mezan, applied in SQL to ACC_A's [Code]. SqlText
            ' escapes the user's text before it is put in quotes.
            If Not Code1.Text = "" And Code2.Text = "" Then
                S1 = " And [Code] >= '" & SqlText(Code1.Text) & "'"
            Else
                If Code1.Text = "" And Not Code2.Text = "" Then
                    S1 = " And [Code] <= '" & SqlText(Code2.Text) & "'"
                Else
                    If Not Code1.Text = "" And Not Code2.Text = "" Then
                        S1 = " And [Code] >= '" & SqlText(Code1.Text) & "' And [Code] <= '" & SqlText(Code2.Text) & "'"
                    End If
                End If
            End If
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SQL Server receives the literal 'True' as text, while Access and MySQL below use
                ' a bare True. SSP(0) is appended to the condition as it stands.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1 & SSP(0), GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1 & SSP(0), AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' S1 was built with bracketed names, and Replace_MySql adjusts it for MySQL before
                ' it is used there.
                S1 = Replace_MySql(S1)
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE NoName = True" & S1 & SSP(0), MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT1.Load(MyDR)
                MyDR.Close()
            End If
            ' Every seeded row starts with zero totals and NoName True. Add_to_Mezan then finds
            ' these rows by Code and adds to them.
            For i As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN = CN + 1
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("Number").Value = DT1.Rows(i).Item("SNumber").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(i).Item("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(i).Item("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(i).Item("SCodeR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.Text = "مختلفة" Then
                    TDataRc.Fields("Money").Value = DT1.Rows(i).Item("SMoney").ToString
                    TDataRc.Fields("RMoney").Value = DT1.Rows(i).Item("SRMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(i).Item("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("RMoney").Value = RMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                Me.Text = "ميزان المراجعة ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next i
            ' Empties DT1 so that the first ACC_D_E pass does not see the seeded accounts again.
            DT1.Clear()
        End If
        '================================
        If Check3.Checked = False Then S2 = S2 & " And SSend = 'مرحل'"
        ' Each unchecked document type in List1 and in List2 is excluded by NoInv. A type that
        ' appears in both lists is excluded if it is unchecked in either one.
        For i As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                S2 = S2 & " And NoInv <> '" & List1.Items(i) & "'"
            End If
        Next i
        For i As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                S2 = S2 & " And NoInv <> '" & List2.Items(i) & "'"
            End If
        Next i
        ' MySQL names are left unbracketed, and the three lines below add the same conditions with
        ' brackets for the other servers.
        If Users_CheckL(61) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 5"
        If Users_CheckL(51) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 6"
        If Users_CheckL(121) = False And DatabaseType = DatabaseTypes.MySql Then S2 = S2 & " And Code <> 9"
        If Users_CheckL(61) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 5"
        If Users_CheckL(51) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 6"
        If Users_CheckL(121) = False And DatabaseType <> DatabaseTypes.MySql Then S2 = S2 & " And [Code] <> 9"
        ' The same range rule as before, now on E_Code, the account side of the first pass.
        If Not Code1.Text = "" And Code2.Text = "" Then
            S1 = " And E_Code >= '" & SqlText(Code1.Text) & "'"
        Else
            If Code1.Text = "" And Not Code2.Text = "" Then
                S1 = " And E_Code <= '" & SqlText(Code2.Text) & "'"
            Else
                If Not Code1.Text = "" And Not Code2.Text = "" Then
                    S1 = " And E_Code >= '" & SqlText(Code1.Text) & "' And E_Code <= '" & SqlText(Code2.Text) & "'"
                Else
                    S1 = ""
                End If
            End If
        End If
        '================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' In "مختلفة" mode the entries are grouped by their own currency, so each group keeps
            ' its own S_Money and S_SolM, and Add_to_Mezan converts them when they differ from the
            ' account's currency.
            If SMoney.Text = "مختلفة" Then
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
            Else
                ' Outside "مختلفة" mode, each line is converted to the chosen currency inside the
                ' sum. With this flag, E_Maden*E_SolM/rate is used: 100 at E_SolM 2 with a rate of
                ' 4 gives 50. The other branch uses E_Maden*rate/E_SolM, which gives 200.
                If Users_Check(33) = True Then
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                Else
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                End If
            End If
            ' All three servers fill the same DT1 with the same column aliases, so Add_to_Mezan
            ' does not need to know which server was used.
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If SMoney.Text = "مختلفة" Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
            Else
                If Users_Check(33) = True Then
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                Else
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                End If
            End If
            AccessDR = AccessCmd.ExecuteReader()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If SMoney.Text = "مختلفة" Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
            Else
                If Users_Check(33) = True Then
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                Else
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_D_E.Name AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_D_E.Name, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                End If
            End If
            MyDR = MySQLCmd.ExecuteReader()
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        '================================
        Add_to_Mezan()
        ' Clears the rows of the first pass so that the second pass loads only its own groups.
        DT1.Clear()
        '================================
        If Not Code1.Text = "" And Code2.Text = "" Then
            ' The second pass groups by CodeD, so the range is tested on CodeD instead of E_Code.
            S1 = " And CodeD >= '" & SqlText(Code1.Text) & "'"
        Else
            If Code1.Text = "" And Not Code2.Text = "" Then
                S1 = " And CodeD <= '" & SqlText(Code2.Text) & "'"
            Else
                If Not Code1.Text = "" And Not Code2.Text = "" Then
                    S1 = " And CodeD >= '" & SqlText(Code1.Text) & "' And CodeD <= '" & SqlText(Code2.Text) & "'"
                Else
                    S1 = ""
                End If
            End If
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            If SMoney.Text = "مختلفة" Then
                ' The aliases are swapped: Sum(E_Maden) becomes SDaen and Sum(E_Daen) becomes
                ' SMaden. Each amount therefore lands on the opposite side for the CodeD account.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
            Else
                If Users_Check(33) = True Then
                    ' The same in-SQL conversion as in the first pass, with the aliases swapped in
                    ' the same way.
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                Else
                    GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                End If
            End If
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If SMoney.Text = "مختلفة" Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
            Else
                If Users_Check(33) = True Then
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                Else
                    AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                End If
            End If
            AccessDR = AccessCmd.ExecuteReader()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If SMoney.Text = "مختلفة" Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
            Else
                If Users_Check(33) = True Then
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SDaen, Sum(ACC_D_E.E_Daen * ACC_D_E.E_SolM / " & Val(LSolM.Text) & ") AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                Else
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_D_E.NameD AS SName, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SDaen, Sum(ACC_D_E.E_Daen * " & Val(LSolM.Text) & " / ACC_D_E.E_SolM) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S2 & " GROUP BY ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_D_E.NameD, ACC_A.CodeR, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                End If
            End If
            MyDR = MySQLCmd.ExecuteReader()
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' Second call into Add_to_Mezan. Accounts found in both passes build up their totals in
        ' the same temp row.
        Add_to_Mezan()
        DT1.Clear()
        ' The recordset is closed before the bulk delete is run on the same connection.
        TDataRc.Close()
        ' When Check1 is off, rows whose four totals are all zero are removed, including seeded
        ' rows that received no amounts.
        If Check1.Checked = False Then
            dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        End If
        Me.Cursor = Cursors.Default
        dbTemp.Close()
        Me.Text = "ميزان المراجعة ..."
        ' Reached only when every step above succeeded. CmdOk_Click relies on this flag before it
        ' opens the viewer.
        Built = True
        Exit Sub
' Reached on any runtime error in Mezan or Add_to_Mezan. The message is shown before cleanup
' begins.
Mezan_Error:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        ' Resume clears the pending error and continues at the cleanup label.
        Resume Mezan_Fail
Mezan_Fail:
        ' Some of these readers may never have been opened, or may already be closed, so any error
        ' during cleanup is ignored.
        On Error Resume Next
        GDR.Close()
        AccessDR.Close()
        MyDR.Close()
        DT1.Clear()
        TDataRc.Close()
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        Me.Text = "ميزان المراجعة ..."
    End Sub

    ''' <summary>
    ''' Fills both document-type lists according to the user's rights. List1 receives only the
    ''' allowed types, all checked. List2 receives the allowed types checked and most of the others
    ''' unchecked, and every unchecked item becomes a NoInv exclusion in Mezan. Resume Next skips
    ''' the index assignment if List1 ends up empty.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(21) = True Then
            List1.Items.Add("سند قيد", True)
            List1.Items.Add("سند نقدي", True)
            List2.Items.Add("سند قيد", True)
            List2.Items.Add("سند نقدي", True)
        Else
            List2.Items.Add("سند قيد", False)
            List2.Items.Add("سند نقدي", False)
        End If

        If Users_CheckL(31) = True Then
            List1.Items.Add("إيصال قبض", True)
            List1.Items.Add("إيصال دفع", True)
            List2.Items.Add("إيصال قبض", True)
            List2.Items.Add("إيصال دفع", True)
        Else
            List2.Items.Add("إيصال قبض", False)
            List2.Items.Add("إيصال دفع", False)
        End If

        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("مبيعات", False)
                List2.Items.Add("مر.مبيعات", False)
                List2.Items.Add("مبيعات نقدية", False)
                List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            ' The same rule for the purchase types: with Users_CheckL(121) true, they are not
            ' added unchecked here.
            If Users_CheckL(121) = False Then
                List2.Items.Add("مشتريات", False)
                List2.Items.Add("مر.مشتريات", False)
            End If
        End If

        ' When only Users_CheckL(121) is true, the sales and purchase types are added to both
        ' lists as checked, so those entries are counted.
        If Users_CheckL(121) = True And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        End If

        If Users_CheckL(71) = True Then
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

        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        ' The same right, Users_CheckL(51), also controls this entry.
        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If

        If Users_CheckL(121) = True Then
            List1.Items.Add("فاتورة شراء", True)
            List1.Items.Add("مرتجع شراء", True)
            List1.Items.Add("فاتورة مصروف", True)
            List2.Items.Add("فاتورة شراء", True)
            List2.Items.Add("مرتجع شراء", True)
            List2.Items.Add("فاتورة مصروف", True)
        Else
            List2.Items.Add("فاتورة شراء", False)
            List2.Items.Add("مرتجع شراء", False)
            List2.Items.Add("فاتورة مصروف", False)
        End If

        ' These two types depend on Users_EmpChk instead of Users_CheckL.
        If Users_EmpChk(31) = True Then
            List1.Items.Add("ترحيل أجور", True)
            List2.Items.Add("ترحيل أجور", True)
        Else
            List2.Items.Add("ترحيل أجور", False)
        End If
        If Users_CheckL(41) = True Then
            List1.Items.Add("تسديد رواتب", True)
            List2.Items.Add("تسديد رواتب", True)
        Else
            List2.Items.Add("تسديد رواتب", False)
        End If
        If Users_EmpChk(51) = True Then
            List1.Items.Add("سلفة", True)
            List2.Items.Add("سلفة", True)
        Else
            List2.Items.Add("سلفة", False)
        End If
        ' Selects the first item of each list. On an empty List1 the resulting error is skipped by
        ' Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Prepares the form: the default dates, the document-type lists and the currency lists, then
    ''' selects the "مختلفة" mode.
    ''' </summary>
    Private Sub FrmAAA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()
        ' Read_Money fills SMoney and the two hidden lists. The three lines below each add one
        ' more item so that the lists stay the same length and aligned by index.
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("مختلفة")
        LRMoney.Items.Add("")
        ' The rate "1" paired with "مختلفة" is used only if a conversion is ever made against this
        ' entry.
        LSolM.Items.Add("1")
        ' Choosing "مختلفة" by its text makes per-account currencies the default mode. Every
        ' "مختلفة" test in Mezan and Add_to_Mezan compares against SMoney.Text.
        SMoney.Text = "مختلفة"
    End Sub

    ''' <summary>
    ''' Builds the temp table and, only if the build succeeded, passes the chosen currency, dates
    ''' and options through shared variables to FrmANA3 and opens it.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FrmC As New FrmANA3
        ' The button stays disabled during the build because the DoEvents calls in Mezan would
        ' otherwise let a second click start another build.
        CmdOk.Enabled = False
        Mezan()
        CmdOk.Enabled = True
        ' After a failed build the viewer is not opened. Mezan has already shown the error.
        If Built = False Then Exit Sub
        ' These shared values are set just before FrmANA3 is shown, so the viewer reads the
        ' settings of this build.
        tCodeR = SMoney.Text
        F_Date = FDate.Value : T_Date = TDate.Value
        Checks(1) = Check1.Checked : Checks(2) = Check2.Checked
        ' Depending on Users_Check(10), the viewer opens as a modeless window owned by this form
        ' or as a modal dialog.
        If Users_Check(10) = True Then FrmC.Show(Me) Else FrmC.ShowDialog(Me)
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens FrmALA1 as a picker, when Users_CheckL(1) allows it. The current text is placed in
    ''' tCode first, and the chosen code is written back into Code1.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        Dim VCRes As Integer
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim VInpt As New FrmALA1
            tCode = Code1.Text
            VCRes = VInpt.ShowDialog(Me)
            ' 1 and 6 are the DialogResult values OK and Yes. Either one means a code was chosen.
            If VCRes = 1 Or VCRes = 6 Then
                ' Takes column 1 of the picker grid's current row. If there is no current row,
                ' Resume Next leaves Code1 unchanged.
                Code1.Text = VInpt.DG.Item(1, VInpt.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as Code1_KeyDown, for the upper end of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        Dim VCRes As Integer
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim VInpt As New FrmALA1
            tCode = Code2.Text
            VCRes = VInpt.ShowDialog(Me)
            If VCRes = 1 Or VCRes = 6 Then
                Code2.Text = VInpt.DG.Item(1, VInpt.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hidden rate and secondary-currency lists on the same index as SMoney, so that
    ''' LSolM.Text is the rate of the selected currency, and shows the matching RMoney value.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' On a left click with Shift held, List1 is replaced by the list that Change_CheckedListBox
    ''' returns for it.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' Also raises the form's own MouseDown for this click.
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Windows.Forms.Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
