Imports ADODB

Public Class FrmAAA4
    ''' <summary>
    ''' Running progress counter shown in the form caption; Khetam resets it to zero, and
    ''' Write_ACC_A and Add_to_ACC_A keep adding to it, so the caption number counts across all
    ''' steps of one run.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Holds the account rows joined with their currency rates; Write_ACC_A fills it, copies it
    ''' into the temp table and clears it, so it is empty between runs.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Holds one grouped entry query result at a time; DataTable.Load appends, so Make_ACC_D_E
    ''' clears it after each Add_to_ACC_A pass to keep the two passes from mixing.
    ''' </summary>
    Dim DT2 As New DataTable
    ''' <summary>
    ''' Conversion factor for the current temp-table row in Khetam, recomputed for every row from
    ''' the row's SolM and the form's SolM before amounts are scaled.
    ''' </summary>
    Dim tSolM As Double
    ''' <summary>
    ''' Stock valuation total built by Make_Jared from two date windows; Khetam books it into the
    ''' tCodeR row and into the summary rows.
    ''' </summary>
    Dim SumJ As Double
    ''' <summary>
    ''' The numbered Maden/Daen pairs are per-group accumulators for the four NameKh group literals
    ''' tested in Khetam, in the order tested (1 to 4); Khetam zeroes them at start and later folds
    ''' lower groups into higher ones.
    ''' </summary>
    Dim Maden1, Daen1 As Double
    Dim Maden2, Daen2 As Double
    Dim Maden3, Daen3 As Double
    Dim Maden4, Daen4 As Double
    ''' <summary>
    ''' F_Date1 and T_Date1 keep the range Get_Dates filled in at load time; Make_ACC_D_E compares
    ''' the pickers against them to decide whether to rebuild totals, and Make_Jared uses F_Date1 as
    ''' the start of its first stock window.
    ''' </summary>
    Dim F_Date1 As Date
    Dim T_Date1 As Date
    ''' <summary>
    ''' One ADODB recordset reused by every method on the temp table; each Open_Rec call replaces
    ''' what it points at, so methods must not rely on a row staying current across calls to one
    ''' another.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' LRMoney and LSolM are never shown; they are filled in parallel with SMoney so the same index
    ''' gives a currency's RMoney text and SolM rate.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox

    ''' <summary>
    ''' Copies every account joined with its ACC_Y rate into the temp table TTi, one row per
    ''' account, using the stored Maden, Daen and Rased values as the starting balances for Khetam.
    ''' </summary>
    Private Sub Write_ACC_A()
        ' With On Error Resume Next, a failing statement is skipped and execution continues, so a
        ' bad field value leaves that field at its previous content instead of stopping the copy.
        On Error Resume Next
        ' Only one provider branch runs; if DatabaseType matches none of them, DT1 stays empty and
        ' the loop below writes nothing.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKh AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKh AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKh AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' Opens the whole temp table so AddNew can append; TTi must already be created by
        ' Create_Tables before this runs.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        For I As Integer = 0 To DT1.Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("Number").Value = DT1.Rows(I)("SNumber").ToString
            TDataRc.Fields("Code").Value = DT1.Rows(I)("SCode").ToString
            TDataRc.Fields("Name").Value = DT1.Rows(I)("SName").ToString
            TDataRc.Fields("CodeR").Value = DT1.Rows(I)("SCodeR").ToString
            TDataRc.Fields("NameKh").Value = DT1.Rows(I)("SNameKh").ToString
            TDataRc.Fields("Maden").Value = DT1.Rows(I)("SMaden").ToString
            TDataRc.Fields("Daen").Value = DT1.Rows(I)("SDaen").ToString
            ' Both balance fields start at zero so that a row whose Maden equals Daen ends with no
            ' balance on either side.
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            ' The stored Rased goes to whichever side is larger; for example, Maden 500 and Daen
            ' 200 put Rased into RMaden and leave RDaen at 0.
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = DT1.Rows(I)("TRased").ToString
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = DT1.Rows(I)("TRased").ToString
            End If
            TDataRc.Fields("Money").Value = DT1.Rows(I)("SMoney").ToString
            TDataRc.Fields("RMoney").Value = DT1.Rows(I)("SRMoney").ToString
            TDataRc.Fields("SolM").Value = DT1.Rows(I)("SSolM").ToString
            ' CBool on the text form turns the stored flag into the Boolean that Khetam tests with
            ' Not.
            TDataRc.Fields("NoName").Value = CBool(DT1.Rows(I)("SNoName").ToString)
            Me.Text = "الحسابات الختامية ..." & CN
            TDataRc.Update()
            ' DoEvents lets the caption update and the window repaint during long copies.
            System.Windows.Forms.Application.DoEvents()
        Next
        ' Clearing lets a second run start with an empty table, because Load would otherwise
        ' append to the old rows.
        DT1.Clear()
        TDataRc.Close()
    End Sub
    ''' <summary>
    ''' Adds each grouped entry row in DT2 to its account in the temp table, converting currency
    ''' when the entry's currency differs from the account's, recomputes the net balance, and when
    ''' CheckBox4 is set also adds the same amount up the CodeR parent chain.
    ''' </summary>
    Private Sub Add_to_ACC_A()
        On Error Resume Next
        For I As Integer = 0 To DT2.Rows.Count - 1
            ' Looks up the account row by code; the code text is concatenated straight into the
            ' query.
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT2.Rows(I)("SCode").ToString & "'")
            ' S_Money is the entry's currency and the field is the account's; only when they
            ' differ is a rate ratio applied.
            If TDataRc.Fields("Money").Value <> DT2.Rows(I)("S_Money").ToString Then
                ' Users_Check(33) picks the direction of the ratio; with SMaden 100, S_SolM 2 and
                ' SSolM 4 the checked branch adds 100 × 2/4 = 50, the other branch adds 100 × 4/2
                ' = 200.
                If Users_Check(33) Then
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString) * (Val(DT2.Rows(I)("S_SolM").ToString) / Val(DT2.Rows(I)("SSolM").ToString)), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString) * (Val(DT2.Rows(I)("S_SolM").ToString) / Val(DT2.Rows(I)("SSolM").ToString)), Users_Digits)
                Else
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString) * (Val(DT2.Rows(I)("SSolM").ToString) / Val(DT2.Rows(I)("S_SolM").ToString)), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString) * (Val(DT2.Rows(I)("SSolM").ToString) / Val(DT2.Rows(I)("S_SolM").ToString)), Users_Digits)
                End If
            Else
                ' Same currency: the sums are added as they are, only rounded to Users_Digits.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString), Users_Digits)
            End If
            ' The net is rebuilt from the new totals, so RMaden or RDaen holds Maden minus Daen on
            ' the larger side; for example, Maden 700 and Daen 300 give RMaden 400 and RDaen 0.
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
            End If
            TDataRc.Update()
            ' Propagation starts at the posted account's parent code, taken from the query's
            ' SCodeR, not from the temp row.
            If CheckBox4.Checked Then
                tCode = DT2.Rows(I)("SCodeR").ToString
                Do
                    ' Each pass updates one ancestor; the loop ends when Open_Rec finds no row for
                    ' tCode or when the ancestor's CodeR is empty.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode & "'") > 0 Then
                        If TDataRc.Fields("Money").Value <> DT2.Rows(I)("S_Money").ToString Then
                            If Users_Check(33) Then
                                ' The ancestor's own SolM is used as the account-side rate here,
                                ' so each level converts into its own currency rather than the
                                ' child's.
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString) * (Val(DT2.Rows(I)("S_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString) * (Val(DT2.Rows(I)("S_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT2.Rows(I)("S_SolM").ToString)), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT2.Rows(I)("S_SolM").ToString)), Users_Digits)
                            End If
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(I)("SMaden").ToString), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(I)("SDaen").ToString), Users_Digits)
                        End If
                        TDataRc.Fields("RMaden").Value = 0
                        TDataRc.Fields("RDaen").Value = 0
                        If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If
                        TDataRc.Update()
                        ' Moving to this row's CodeR climbs one level; Convert.ToString turns a
                        ' null CodeR into an empty string, which ends the loop.
                        tCode = Convert.ToString(TDataRc.Fields("CodeR").Value)
                    Else
                        ' An unknown code ends the walk as well.
                        tCode = ""
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    CN += 1
                    Me.Text = "الحسابات الختامية ..." & CN
                Loop Until tCode = ""
            End If
            System.Windows.Forms.Application.DoEvents()
            CN += 1
            Me.Text = "الحسابات الختامية ..." & CN
        Next
        ' Closes the shared recordset so the next Open_Rec call starts fresh.
        TDataRc.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the temp-table totals from journal lines in the picked date range, but only when
    ''' the range differs from the one loaded with the form; otherwise the stored balances copied by
    ''' Write_ACC_A stay in place.
    ''' </summary>
    Private Sub Make_ACC_D_E()
        On Error Resume Next
        ' Either end differing is enough; with both dates unchanged the whole method does nothing.
        If FDate.Value <> F_Date1 Or TDate.Value <> T_Date1 Then
            Dim Str As String = ""
            ' All totals and nets are zeroed first, so after this only entries inside the range
            ' contribute to Maden and Daen.
            dbTemp.Execute("UPDATE [" & TTi & "] SET Maden = 0, Daen = 0, RMaden = 0, RDaen = 0")
            ' Unless CheckBox6 is checked, only lines whose SSend equals the literal are counted;
            ' Make_Jared applies the same filter.
            If CheckBox6.Checked = False Then Str = " And SSend = 'مرحل'"
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' Access needs #-delimited date literals; the SQL Server and MySQL queries quote
                ' the formatted dates as strings.
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                MyDR.Close()
            End If
            ' First pass: lines are grouped by E_Code, so E_Maden sums are added as Maden of the
            ' E_Code account.
            Add_to_ACC_A()
            ' Must be cleared before the second load, or Add_to_ACC_A would post the first pass
            ' again.
            DT2.Clear()
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Second pass joins on CodeD and swaps the aliases, E_Maden summed into SDaen and
                ' E_Daen into SMaden, so the CodeD account receives each amount on the opposite
                ' side.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & Str & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                MyDR.Close()
            End If
            ' Same routine as the first pass, now posting the swapped sums to the CodeD accounts
            ' and their parents.
            Add_to_ACC_A()
            DT2.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Builds, but does not run, the stock valuation query: it sets CommandText on the existing
    ''' command object for the current provider, adding the FROM/WHERE text the caller left in gStr;
    ''' Make_Jared then executes it.
    ''' </summary>
    Private Sub Jared()
        On Error Resume Next
        ' Cleared so a failed Get_Prices lookup leaves both empty and the movement-total formula
        ' is used.
        SPrice1 = ""
        SPrice2 = ""
        Get_Prices(TSale.Text)
        ' With no price columns from Get_Prices, stock is valued from stored movement totals;
        ' otherwise from net quantity times the price columns.
        If SPrice1 = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) sets the conversion direction, matching the direction used in
                ' Add_to_ACC_A and Khetam.
                If Users_Check(33) Then
                    ' Opening rows (first NoInv literal) and inward rows (QtyOut = 0) add
                    ' GG_Total; outward rows (QtyIn = 0) subtract GG_Total less G_SolRet; each is
                    ' scaled by row SolM / form SolM, so GG_Total 1000 with row SolM 2 and form
                    ' SolM 4 adds 500.
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & ") ELSE 0 END) AS SumJ" & gStr
                Else
                    ' Inverse direction: scaled by form SolM / row SolM, so the same 1000 adds
                    ' 2000; a row SolM of zero makes the division fail in the database.
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM) - ([G_SolRet] * " & Val(SolM.Text) & " / Stock_F_G.SolM) ELSE 0 END) AS SumJ" & gStr
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    ' Access has no CASE, so each branch is written with IIf and the same
                    ' arithmetic.
                    AccessCmd.CommandText = "Select Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & "), 0)) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM, 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM, 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM) - ([G_SolRet] * " & Val(SolM.Text) & " / Stock_F_G.SolM), 0)) AS SumJ" & gStr
                End If
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN NoInv = 'أول المدة' THEN GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN NoInv <> 'أول المدة' And QtyOut = 0 THEN GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END - CASE WHEN NoInv <> 'أول المدة' And QtyIn = 0 THEN (GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & ") - (G_SolRet * Stock_F_G.SolM / " & Val(SolM.Text) & ") ELSE 0 END) AS SumJ" & gStr
                Else
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN NoInv = 'أول المدة' THEN GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN NoInv <> 'أول المدة' And QtyOut = 0 THEN GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN NoInv <> 'أول المدة' And QtyIn = 0 THEN (GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM) - (G_SolRet * " & Val(SolM.Text) & " / Stock_F_G.SolM) ELSE 0 END) AS SumJ" & gStr
                End If
            End If
        Else
            ' Price mode: for rows whose Type equals Type1 or Type2, (QtyIn − QtyOut) is
            ' multiplied by the matching price column named by SPrice1 or SPrice2.
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) Then
                    ' The rate comes from ACC_Y joined in gStr; net quantity 10 at price 5 with
                    ' ACC_Y.SolM 3 and form SolM 1.5 gives 10 × 5 × 3 / 1.5 = 100.
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END) AS SumJ" & gStr
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM, 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM, 0)) AS SumJ" & gStr
                End If
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    ' The MySQL text inserts the price column names without brackets.
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN Type = Type1 THEN (QtyIn - QtyOut) * " & SPrice1 & " * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN Type = Type2 THEN (QtyIn - QtyOut) * " & SPrice2 & " * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN Type = Type1 THEN (QtyIn - QtyOut) * " & SPrice1 & " * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END + CASE WHEN Type = Type2 THEN (QtyIn - QtyOut) * " & SPrice2 & " * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END) AS SumJ" & gStr
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Computes SumJ as the stock valuation over two adjacent windows, from F_Date1 up to FDate and
    ''' then from FDate to TDate, by running the Jared query twice with different gStr text.
    ''' </summary>
    Private Sub Make_Jared()
        On Error Resume Next
        Dim Str As String = ""
        ' Same SSend filter as Make_ACC_D_E, so stock and account totals count the same set of
        ' records.
        If CheckBox6.Checked = False Then Str = " And SSend = 'مرحل'"
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' First window excludes FDate itself (strict less-than); when FDate still equals
            ' F_Date1 the window is empty and the Sum comes back null.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' And [CodeInv] <> 4 And [Date] >= '" & Format(F_Date1, R_Date) & "' And [Date] < '" & Format(FDate.Value, R_Date) & "'" & Str
        ElseIf DatabaseType = DatabaseTypes.Access Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' And [CodeInv] <> 4 And [Date] >= #" & Format(F_Date1, R_Date) & "# And [Date] < #" & Format(FDate.Value, R_Date) & "#" & Str
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where NoInv <> 'نموذج صنع' And NoInv <> 'تصحيح' And NoPec = 'مخزنية' And CodeInv <> 4 And Date >= '" & Format(F_Date1, R_Date) & "' And Date < '" & Format(FDate.Value, R_Date) & "'" & Str
        End If
        ' Jared needs gStr set first, because it appends gStr to the SELECT it builds.
        Jared()
        ' SumJ is set to zero before reading, because with On Error Resume Next a failed read or a
        ' null Sum leaves it unchanged.
        SumJ = 0
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' An aggregate query returns one row even when no rows match, so this test passes and
            ' a null Sum goes to Math.Round, whose error is skipped, leaving SumJ at 0.
            If GDR.HasRows = True Then
                SumJ = Math.Round(GDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                SumJ = Math.Round(AccessDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                SumJ = Math.Round(MyDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            MyDR.Close()
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Second window uses Between, so both FDate and TDate are included; together with the
            ' first window this covers F_Date1 through TDate once.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية'  And [CodeInv] <> 4 And [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'" & Str
        ElseIf DatabaseType = DatabaseTypes.Access Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية'  And [CodeInv] <> 4 And [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#" & Str
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where NoInv <> 'نموذج صنع' And NoInv <> 'تصحيح' And NoPec = 'مخزنية'  And CodeInv <> 4 And Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'" & Str
        End If
        Jared()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Added onto the first result; a null here raises an error that is skipped, leaving
            ' SumJ with the first window only.
            If GDR.HasRows = True Then SumJ = Math.Round(SumJ + GDR("SumJ"), Users_Digits)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then SumJ = Math.Round(SumJ + AccessDR("SumJ"), Users_Digits)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then SumJ = Math.Round(SumJ + MyDR("SumJ"), Users_Digits)
            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Builds the closing report rows in the temp table: it loads accounts, rebuilds totals for the
    ''' range, values stock, then converts each row into the chosen currency, adds up per-group
    ''' totals, and appends summary rows for the statement chosen in NameKh before deleting rows
    ''' that should not be shown.
    ''' </summary>
    Private Sub Khetam()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Maden1 = 0
        Daen1 = 0
        Maden2 = 0
        Daen2 = 0
        Maden3 = 0
        Daen3 = 0
        Maden4 = 0
        Daen4 = 0
        ' Progress count restarts here because Write_ACC_A and Add_to_ACC_A only add to it.
        CN = 0
        If dbTemp.State = 1 Then dbTemp.Close()
        ' The temp database is reopened on every run; closing it first avoids opening an already
        ' open connection.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' A fresh table name per run; the later methods all address the table through TTi.
        TTi = Get_TableName()
        Create_Tables(TTi, 4)

        ' Order matters: Write_ACC_A fills the rows that Make_ACC_D_E zeroes and updates, and
        ' Make_Jared reuses the command objects the earlier steps assigned.
        Write_ACC_A()
        Make_ACC_D_E()
        Make_Jared()
        ' tCodeR becomes the parent code of the Users_Code2 account; that parent row is later
        ' overwritten with SumJ, and an empty string means no row will match.
        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Users_Code2 & "'") > 0 Then
            tCodeR = TDataRc.Fields("CodeR").Value
        Else
            tCodeR = ""
        End If
        ' Walks every row in code order, including rows Khetam itself updates.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Order By [Code]")
        With TDataRc
            Do While Not .EOF
                ' With the extra option added in Load, each row keeps its own currency and tSolM
                ' converts it by its own rate alone.
                If SMoney.Text = "مختلفة" Then
                    If Users_Check(33) Then
                        tSolM = .Fields("SolM").Value
                    Else
                        ' Inverse rate rounded to 5 places; a row SolM of 0 raises an error that
                        ' is skipped, leaving tSolM from the previous row.
                        tSolM = Math.Round(1 / .Fields("SolM").Value, 5)
                    End If
                Else
                    ' A row already in the chosen currency needs no conversion.
                    If .Fields("Money").Value = SMoney.Text Then
                        tSolM = 1
                    Else
                        If Users_Check(33) Then
                            ' Ratio of rates, so row SolM 3 with form SolM 1.5 gives tSolM 2 here
                            ' and 0.5 in the other branch.
                            tSolM = Math.Round(.Fields("SolM").Value / Val(SolM.Text), 5)
                        Else
                            tSolM = Math.Round(Val(SolM.Text) / .Fields("SolM").Value, 5)
                        End If
                    End If
                End If
                ' Group totals skip NoName rows; a row with RMaden 0 adds its RDaen, which is 0
                ' for a fully balanced row.
                If .Fields("NameKh").Value = "التشغيل" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden1 += Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen1 += Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "المتاجرة" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden2 += Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen2 += Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "الأرباح والخسائر" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden3 += Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen3 += Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "الميزانية" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden4 += Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen4 += Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                End If
                ' The income-statement option covers two groups, the second and third literals, so
                ' rows of either are rewritten when it is chosen.
                If NameKh.Text = .Fields("NameKh").Value Or (NameKh.Text = "قائمة الدخل" And (.Fields("NameKh").Value = "المتاجرة" Or .Fields("NameKh").Value = "الأرباح والخسائر")) Then
                    ' The tCodeR row loses its own amounts and carries SumJ instead: a positive
                    ' SumJ goes to Maden, a negative one to Daen as its absolute value.
                    If .Fields("Code").Value = tCodeR Then
                        .Fields("NoName").Value = False
                        .Fields("Maden").Value = 0
                        .Fields("Daen").Value = 0
                        .Fields("RMaden").Value = 0
                        .Fields("RDaen").Value = 0
                        .Fields("NameKh").Value = NameKh.Text
                        If SumJ > 0 Then
                            .Fields("Maden").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields("RMaden").Value = Math.Abs(SumJ)
                        Else
                            .Fields("Daen").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields("RDaen").Value = Math.Abs(SumJ)
                        End If
                    Else
                        ' Other rows get the converted net as their displayed amounts, so Maden
                        ' and Daen hold the balance rather than the raw totals from here on.
                        .Fields("Maden").Value = Math.Round(Math.Abs(.Fields("RMaden").Value * tSolM), Users_Digits)
                        .Fields("Daen").Value = Math.Round(Math.Abs(.Fields("RDaen").Value * tSolM), Users_Digits)
                    End If
                    ' With a single chosen currency, every rewritten row is stamped with it so the
                    ' report shows one currency.
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                    ' Update writes only rows in the chosen statement; rows outside it keep their
                    ' values and are deleted later.
                    .Update()
                End If
                CN += 1
                System.Windows.Forms.Application.DoEvents()
                .MoveNext()
                Me.Text = "الحسابات الختامية ..." & CN
            Loop
            ' For the trading and income options, appends a row carrying group 1's net and, if
            ' SumJ is nonzero, a stock row with code Z.
            If NameKh.Text = "المتاجرة" Or NameKh.Text = "قائمة الدخل" Then
                If Maden1 <> 0 Or Daen1 <> 0 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RDaen").Value = 0
                    .Fields("NameKh").Value = NameKh.Text
                    ' Net goes on the larger side, so Maden1 300 and Daen1 500 make a row with
                    ' Daen 200; equal totals leave both zero.
                    If Maden1 < Daen1 Then
                        .Fields("Name").Value = "من حساب التشغيل"
                        .Fields("Daen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                    ElseIf Maden1 > Daen1 Then
                        .Fields("Name").Value = "إلى حساب التشغيل"
                        .Fields("Maden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                    End If
                    ' Under the mixed option, summary rows take the user's default currency,
                    ' symbol and rate.
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
                ' Stock closing row: SumJ is posted opposite to the tCodeR row, so SumJ 800 puts
                ' Maden 800 on tCodeR and Daen 800 on this row.
                If SumJ <> 0 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = "Z"
                    .Fields("Name").Value = "رصيد بضاعة آخر المدة"
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RDaen").Value = 0
                    .Fields("NameKh").Value = NameKh.Text
                    If SumJ > 0 Then
                        .Fields("Daen").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                        .Fields("RDaen").Value = Math.Abs(SumJ)
                    Else
                        .Fields("Maden").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                        .Fields("RMaden").Value = Math.Abs(SumJ)
                    End If
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
            End If
            ' For the profit-and-loss option, stock and group 1 are folded into group 2 and a
            ' single net row for them is appended.
            If NameKh.Text = "الأرباح والخسائر" Then
                If SumJ > 0 Then
                    Daen1 += SumJ
                Else
                    Maden1 += Math.Abs(SumJ)
                End If
                ' Group 1, now holding SumJ, is added into group 2, so this net covers both.
                Maden2 = Maden2 + Maden1
                Daen2 = Daen2 + Daen1
                If Maden2 <> 0 Or Daen2 <> 0 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RDaen").Value = 0
                    .Fields("NameKh").Value = NameKh.Text
                    If Maden2 < Daen2 Then
                        .Fields("Name").Value = "من المتاجرة"
                        .Fields("Daen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                    ElseIf Maden2 > Daen2 Then
                        .Fields("Name").Value = "إلى المتاجرة"
                        .Fields("Maden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                    End If
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
            End If
            ' For profit-and-loss and income options, derives the group 4 difference and appends
            ' it as a ZZ row when the two sides differ.
            If NameKh.Text = "الأرباح والخسائر" Or NameKh.Text = "قائمة الدخل" Then
                ' The income option did not run the previous block, so it folds SumJ and group 1
                ' into group 2 here.
                If NameKh.Text = "قائمة الدخل" Then
                    If SumJ > 0 Then
                        Daen1 += SumJ
                    Else
                        Maden1 += Math.Abs(SumJ)
                    End If
                    Maden2 = Maden2 + Maden1
                    Daen2 = Daen2 + Daen1
                End If
                ' SumJ also enters group 4, on the side opposite to the one used in group 1.
                If SumJ > 0 Then
                    Maden4 += SumJ
                Else
                    Daen4 += Math.Abs(SumJ)
                End If
                ' Group 3 absorbs group 2, and its net then moves onto the opposite side of group
                ' 4.
                Maden3 = Maden3 + Maden2
                Daen3 = Daen3 + Daen2
                ' For example, Maden3 400 and Daen3 900 add 500 to Daen4.
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If
                ' A row appears only when group 4 is out of balance; Maden4 1200 against Daen4
                ' 1000 gives a ZZ row with Daen 200.
                If (Maden4 <> 0 Or Daen4 <> 0) And Maden4 <> Daen4 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = "ZZ"
                    .Fields("CodeR").Value = ""
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RDaen").Value = 0
                    .Fields("NameKh").Value = NameKh.Text
                    If Maden4 > Daen4 Then
                        .Fields("Name").Value = "أرباح فروق عملات"
                        .Fields("Daen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                    ElseIf Maden4 < Daen4 Then
                        .Fields("Name").Value = "خسائر فروق عملات"
                        .Fields("Maden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                    End If
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
            End If
            ' For the balance-sheet option, every lower group and SumJ are folded into group 3,
            ' balanced against group 4, and one net row is appended.
            If NameKh.Text = "الميزانية" Then
                If SumJ > 0 Then
                    Daen1 += SumJ
                Else
                    Maden1 += Math.Abs(SumJ)
                End If
                ' Group 1 already carries SumJ, so all three lower groups merge into group 3 here.
                Maden3 = Maden3 + Maden2 + Maden1
                Daen3 = Daen3 + Daen2 + Daen1
                If SumJ > 0 Then
                    Maden4 += SumJ
                Else
                    Daen4 += Math.Abs(SumJ)
                End If
                ' Group 3's net moves into group 4 on the opposite side, as in the block above.
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If
                ' Any remaining group 4 difference goes back onto the opposite side of group 3, so
                ' the final net row reflects both.
                If Maden4 > Daen4 Then
                    Daen3 = Daen3 + Maden4 - Daen4
                ElseIf Maden4 < Daen4 Then
                    Maden3 = Maden3 + Daen4 - Maden4
                End If
                ' Daen3 larger appends the row under the first literal with Daen holding the
                ' difference; Maden3 larger uses the second literal on Maden.
                If Maden3 <> 0 Or Daen3 <> 0 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RDaen").Value = 0
                    .Fields("NameKh").Value = NameKh.Text
                    If Maden3 < Daen3 Then
                        .Fields("Name").Value = "صافي الربح"
                        .Fields("Daen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                    ElseIf Maden3 > Daen3 Then
                        .Fields("Name").Value = "صافي الخسارة"
                        .Fields("Maden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                    End If
                    If SMoney.Text <> "مختلفة" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
            End If
        End With
        ' The recordset is closed before the bulk deletes run on the same table.
        TDataRc.Close()
        ' Unchecked CheckBox4 removes NoName rows; summary rows set NoName False, so they remain.
        If CheckBox4.Checked = False Then dbTemp.Execute("Delete From [" & TTi & "] Where [NoName] <> 0")
        ' Unchecked CheckBox5 removes rows with no amount on either side.
        If CheckBox5.Checked = False Then dbTemp.Execute("Delete From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0")
        ' The income option keeps both of its groups by deleting only the other two; other options
        ' keep only rows whose NameKh matches the choice, which includes every appended summary
        ' row.
        If NameKh.Text = "قائمة الدخل" Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] = 'التشغيل'")
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] = 'الميزانية'")
        Else
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] <> '" & NameKh.Text & "'")
        End If
        ' Caption loses the counter once the run is finished.
        Me.Text = "الحسابات الختامية ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills the currency choices, records the default date range and sets the starting statement
    ''' and price source before the user runs the report.
    ''' </summary>
    Private Sub FrmAAA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SMoney, LRMoney and LSolM are filled together so their indexes line up.
        Read_Money(SMoney, LRMoney, LSolM)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        ' Saved so Make_ACC_D_E can tell whether the user changed the range.
        F_Date1 = FDate.Value
        T_Date1 = TDate.Value
        ' The mixed option is added to all three lists at once, with empty RMoney and rate 1,
        ' keeping the indexes aligned.
        SMoney.Items.Add("مختلفة")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "مختلفة"
        ' The statement type comes from the global gStr1, which the caller sets before opening the
        ' form.
        NameKh.Text = gStr1
        TSale.Text = Users_PurPrice
    End Sub

    ''' <summary>
    ''' Refuses to run until the three user account codes are set, then builds the report and hands
    ''' its settings to FrmANA4 through globals.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If Users_Code2 = "" Or Users_Code3 = "" Or Users_Code13 = "" Then
            ' With a code missing, the setup dialog opens only when Users_CheckL(168) allows it;
            ' either way no report is built.
            If Users_CheckL(168) Then FrmCNA1.ShowDialog()
        Else
            Dim FrC As New FrmANA4
            ' A zero rate would divide by zero in the conversion ratios, so 1 is used instead.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            ' Khetam must finish before the globals are set and FrmANA4 is shown, so the new form
            ' reads a completed temp table.
            Khetam()
            tName = NameKh.Text
            F_Date = FDate.Value
            T_Date = TDate.Value
            CardG_Money = SMoney.Text
            CardG_RMoney = RMoney.Text
            CardG_SolM = Val(SolM.Text)
            CardG_Code = TSale.Text
            ' Users_Check(10) chooses a modeless window; otherwise the form waits until FrmANA4 is
            ' closed.
            If Users_Check(10) Then
                FrC.Show(Me)
            Else
                FrC.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies the matching RMoney text and SolM rate from the hidden lists at the same index into
    ''' the visible boxes.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    ''' <summary>
    ''' Runs on Leave, not on each keystroke, so a rate of zero or non-numeric text becomes 1 once
    ''' focus leaves the box.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
End Class
