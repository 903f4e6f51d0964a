''' <summary>
''' Builds a temporary final-accounts table for one statement category and then opens a report form.
''' Khetam runs the steps in a fixed order. It opens the Jet temp database and creates a new table.
''' Write_ACC_A copies each account joined to its currency row. When the dates were changed,
''' Make_ACC_D_E rebuilds the totals from ledger entries through Add_to_ACC_A. Make_Jared computes
''' an inventory value SumJ through Jared. Khetam then converts each row's remaining balance, builds
''' per-category totals, appends transfer and closing rows, and deletes rows outside the category.
''' The methods share TDataRc, DT1, DT2, TTi, gStr, SumJ and CN, so they only work in Khetam's
''' order.
''' </summary>
Public Class FrmAAE4
    ''' <summary>
    ''' Running count of rows handled. It is shown in the window title as progress and reset to 0 at
    ''' the start of Khetam.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Holds the account list read by Write_ACC_A. It is cleared after copying, so the next run's
    ''' Load does not add to old rows.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Holds one grouped ledger query at a time for Add_to_ACC_A. Make_ACC_D_E clears it between
    ''' its two passes because DataTable.Load adds to rows already present.
    ''' </summary>
    Dim DT2 As New DataTable

    ''' <summary>
    ''' tSolM is the conversion factor for the current row in Khetam's loop. SumJ is the inventory
    ''' value from Make_Jared; its sign decides whether it lands on the Maden or the Daen side of
    ''' later rows.
    ''' </summary>
    Dim tSolM As Double, SumJ As Double
    ''' <summary>
    ''' Debit and credit totals per category, each converted by tSolM: 1 is Operating Account, 2 is
    ''' Trading Account, 3 is Gains &amp; Losses and 4 is Balance Sheet. After the row loop, Khetam
    ''' reuses them as running totals, folding lower numbers into higher ones.
    ''' </summary>
    Dim Maden1 As Double, Daen1 As Double, Maden2 As Double, Daen2 As Double
    Dim Maden3 As Double, Daen3 As Double, Maden4 As Double, Daen4 As Double
    ''' <summary>
    ''' The date range loaded at form load. Make_ACC_D_E rebuilds only when the user moves away from
    ''' it, and F_Date1 also starts Make_Jared's first inventory window.
    ''' </summary>
    Dim F_Date1 As Date, T_Date1 As Date
    ''' <summary>
    ''' One ADODB recordset shared by every method. Each Open_Rec call repoints it, so no method can
    ''' keep a position in it across another method's lookup.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Hidden lists kept in step with SMoney by index. They supply the currency symbol and rate for
    ''' the selected entry.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox

    '==================================================================================================
    Private Sub Write_ACC_A()
        ' Any statement that raises an error is skipped and execution continues with the next one,
        ' including inside the copy loop.
        On Error Resume Next

        ' The same query is sent through whichever provider is active. The inner join on Money
        ' gives each account its currency's SolM rate, and accounts whose currency has no ACC_Y
        ' row are not copied.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKhE AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKhE AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKhE AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' Opens the table created by Khetam. TTi must already hold its name before this method
        ' runs.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        For i As Integer = 0 To DT1.Rows.Count - 1
            TDataRc.AddNew()

            ' Counts each copied account for the progress title.
            CN = CN + 1
            TDataRc.Fields("Number").Value = DT1.Rows(i).Item("SNumber").ToString
            TDataRc.Fields("Code").Value = DT1.Rows(i).Item("SCode").ToString
            TDataRc.Fields("Name").Value = DT1.Rows(i).Item("SName").ToString
            TDataRc.Fields("CodeR").Value = DT1.Rows(i).Item("SCodeR").ToString
            TDataRc.Fields("NameKh").Value = DT1.Rows(i).Item("SNameKh").ToString

            TDataRc.Fields("Maden").Value = DT1.Rows(i).Item("SMaden").ToString
            TDataRc.Fields("Daen").Value = DT1.Rows(i).Item("SDaen").ToString
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            ' The stored remaining balance TRased goes to RMaden when the debit total is larger
            ' and to RDaen when the credit total is larger. Equal totals leave both at 0. Example:
            ' Maden 500 and Daen 200 put Rased into RMaden.
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = DT1.Rows(i).Item("TRased").ToString
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = DT1.Rows(i).Item("TRased").ToString
            End If

            TDataRc.Fields("Money").Value = DT1.Rows(i).Item("SMoney").ToString
            TDataRc.Fields("RMoney").Value = DT1.Rows(i).Item("SRMoney").ToString
            TDataRc.Fields("SolM").Value = DT1.Rows(i).Item("SSolM").ToString
            ' Stored as a Boolean from its text. Khetam leaves NoName rows out of the category
            ' totals and deletes them when CheckBox4 is unchecked.
            TDataRc.Fields("NoName").Value = CBool(DT1.Rows(i).Item("SNoName").ToString)
            Me.Text = "The Final Accounts ..." & CN
            TDataRc.Update()
            ' Lets the form repaint so the count in the title visibly advances during long copies.
            Application.DoEvents()
        Next i

        ' Emptied so that a later OK click reloads a fresh account list instead of adding
        ' duplicates.
        DT1.Clear()
        TDataRc.Close()
    End Sub
    '==================================================================================================
    Private Sub Add_to_ACC_A()
        On Error Resume Next

        ' For each grouped ledger row, the sums are added to the account's temp row. When
        ' CheckBox4 is checked, the same sums are also added to every ancestor along the CodeR
        ' chain.
        For i As Integer = 0 To DT2.Rows.Count - 1

            ' Finds the temp row by account code, with single quotes doubled so the code stays a
            ' single SQL literal.
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT2.Rows(i).Item("SCode").ToString, "'", "''") & "'")

            ' When the entry currency S_Money differs from the account's currency, the sums are
            ' scaled by the ratio of the entry rate S_SolM to the account rate SSolM.
            ' Users_Check(33) picks the direction. Example: SMaden 100, S_SolM 4 and SSolM 2 add
            ' 200 when it is True and 50 when it is False.
            If TDataRc.Fields("Money").Value <> DT2.Rows(i).Item("S_Money").ToString Then
                If Users_Check(33) = True Then
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * (Val(DT2.Rows(i).Item("S_SolM").ToString) / Val(DT2.Rows(i).Item("SSolM").ToString))), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * (Val(DT2.Rows(i).Item("S_SolM").ToString) / Val(DT2.Rows(i).Item("SSolM").ToString))), Users_Digits)
                Else
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * (Val(DT2.Rows(i).Item("SSolM").ToString) / Val(DT2.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * (Val(DT2.Rows(i).Item("SSolM").ToString) / Val(DT2.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                End If
            Else
                ' Same currency, so the sums are added unscaled and rounded to Users_Digits.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(i).Item("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(i).Item("SDaen").ToString), Users_Digits)
            End If

            ' The remaining balance is recomputed from the new totals and replaces the Rased value
            ' copied by Write_ACC_A. Example: Maden 300 and Daen 450 give RDaen 150 and RMaden 0.
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
            End If
            TDataRc.Update()

            ' Walks up the parent chain. It starts at the account's CodeR and uses each found
            ' row's CodeR as the next code. It stops when a code is not found or a parent's CodeR
            ' is empty.
            If CheckBox4.Checked = True Then
                tCode = DT2.Rows(i).Item("SCodeR").ToString
                Do
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then

                        ' For ancestors, the rate is the ancestor row's own SolM rather than the
                        ' child's SSolM, so each parent receives the amount scaled to its own
                        ' currency rate.
                        If TDataRc.Fields("Money").Value <> DT2.Rows(i).Item("S_Money").ToString Then
                            If Users_Check(33) = True Then
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * (Val(DT2.Rows(i).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * (Val(DT2.Rows(i).Item("S_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT2.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT2.Rows(i).Item("S_SolM").ToString))), Users_Digits)
                            End If
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT2.Rows(i).Item("SMaden").ToString), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT2.Rows(i).Item("SDaen").ToString), Users_Digits)
                        End If

                        TDataRc.Fields("RMaden").Value = 0
                        TDataRc.Fields("RDaen").Value = 0
                        If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If
                        TDataRc.Update()
                        ' Convert.ToString turns a Null CodeR into an empty string, which ends the
                        ' loop at a top-level account.
                        tCode = Convert.ToString(TDataRc.Fields("CodeR").Value)

                    Else
                        tCode = ""
                    End If
                    Application.DoEvents()
                    ' Each ancestor visit is counted as well, so CN can exceed the number of
                    ' ledger rows.
                    CN = CN + 1
                    Me.Text = "The Final Accounts ..." & CN
                Loop Until tCode = ""
            End If
            Application.DoEvents()
            CN = CN + 1
            Me.Text = "The Final Accounts ..." & CN
        Next i
        ' Closes the shared recordset after the last lookup, before the next pass or method
        ' reopens it.
        TDataRc.Close()
    End Sub
    '==================================================================================================
    Private Sub Make_ACC_D_E()
        On Error Resume Next

        ' Rebuilds only when either date differs from the range loaded at startup. If both are
        ' left unchanged, no ledger queries run and the stored balances copied by Write_ACC_A
        ' stand.
        If FDate.Value <> F_Date1 Or TDate.Value <> T_Date1 Then

            Dim S As String = ""

            ' Zeroes every total so that the rebuilt balances reflect only entries inside the
            ' chosen range.
            dbTemp.Execute("UPDATE [" & TTi & "] SET Maden = 0, Daen = 0, RMaden = 0, RDaen = 0")

            ' S is appended to both WHERE clauses. With CheckBox6 unchecked, only entries whose
            ' SSend equals the fixed value are counted; with it checked, all entries are counted.
            If CheckBox6.Checked = False Then S = " And SSend = 'مرحل'"

            '------------------------------------------------------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' First pass: entries are summed per primary account E_Code and grouped by entry
                ' currency and rate, so each group is converted separately in Add_to_ACC_A. Both
                ' date bounds are inclusive; SQL Server and MySQL use quoted date literals and
                ' Access uses # delimiters.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                MyDR.Close()
            End If
            '------------------------------------------------------------------
            Add_to_ACC_A()



            ' Cleared so the second pass does not also carry the first pass's rows.
            DT2.Clear()
            '------------------------------------------------------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Second pass for the counter account CodeD, with the sides swapped: E_Maden is
                ' summed as SDaen and E_Daen as SMaden. Example: an entry with debit 100 on E_Code
                ' adds 100 to that account's Maden in the first pass and 100 to CodeD's Daen here.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDb.OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                MyDR.Close()
            End If
            '------------------------------------------------------------------
            Add_to_ACC_A()



            DT2.Clear()
        End If
    End Sub
    '==================================================================================================
    Private Sub Jared()
        On Error Resume Next

        ' Both price names are cleared first, so an empty SPrice1 after Get_Prices reliably
        ' selects the movement-history branch.
        SPrice1 = "" : SPrice2 = ""
        Get_Prices(TSale.Text)
        ' With no price column, the value is summed from stock movement rows. Rows with the fixed
        ' NoInv marker add GG_Total, incoming rows (QtyOut 0) add GG_Total, and outgoing rows
        ' (QtyIn 0) subtract GG_Total minus G_SolRet. Example with all rates equal: 1000 + 300 −
        ' (200 − 150) = 1250.
        If SPrice1 = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    ' Only CommandText is replaced, so the shared command must already exist with
                    ' its connection. The FROM and WHERE part comes from gStr set by Make_Jared,
                    ' and the caller executes the command. Users_Check(33) picks between
                    ' multiplying by the row rate over the chosen rate and the inverse.
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & ") ELSE 0 END) AS SumJ" & gStr
                Else
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM) - ([G_SolRet] * " & Val(SolM.Text) & " / Stock_F_G.SolM) ELSE 0 END) AS SumJ" & gStr
                End If

            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The Access variant uses IIf where the others use CASE, with the same three
                ' terms.
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & "), 0)) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM, 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM, 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * " & Val(SolM.Text) & " / Stock_F_G.SolM) - ([G_SolRet] * " & Val(SolM.Text) & " / Stock_F_G.SolM), 0)) AS SumJ" & gStr
                End If

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' MySQL variant with the same terms, written without bracketed column names.
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN NoInv = 'أول المدة' THEN GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN NoInv <> 'أول المدة' And QtyOut = 0 THEN GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END - CASE WHEN NoInv <> 'أول المدة' And QtyIn = 0 THEN (GG_Total * Stock_F_G.SolM / " & Val(SolM.Text) & ") - (G_SolRet * Stock_F_G.SolM / " & Val(SolM.Text) & ") ELSE 0 END) AS SumJ" & gStr
                Else
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN NoInv = 'أول المدة' THEN GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN NoInv <> 'أول المدة' And QtyOut = 0 THEN GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN NoInv <> 'أول المدة' And QtyIn = 0 THEN (GG_Total * " & Val(SolM.Text) & " / Stock_F_G.SolM) - (G_SolRet * " & Val(SolM.Text) & " / Stock_F_G.SolM) ELSE 0 END) AS SumJ" & gStr
                End If
            End If

        Else
            ' With price columns, the net quantity (QtyIn − QtyOut) is multiplied by the column
            ' named in SPrice1 for Type1 rows or SPrice2 for Type2 rows, then converted with
            ' ACC_Y.SolM. Example: a net quantity of 10 at price 5 with equal rates adds 50.
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END) AS SumJ" & gStr
                End If

            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [" & SPrice1 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM, 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [" & SPrice2 & "] * " & Val(SolM.Text) & " / ACC_Y.SolM, 0)) AS SumJ" & gStr
                End If

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    ' The price column names are inserted without brackets in the MySQL text.
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN Type = Type1 THEN (QtyIn - QtyOut) * " & SPrice1 & " * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN Type = Type2 THEN (QtyIn - QtyOut) * " & SPrice2 & " * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    MySQLCmd.CommandText = "Select Sum(CASE WHEN Type = Type1 THEN (QtyIn - QtyOut) * " & SPrice1 & " * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END + CASE WHEN Type = Type2 THEN (QtyIn - QtyOut) * " & SPrice2 & " * " & Val(SolM.Text) & " / ACC_Y.SolM ELSE 0 END) AS SumJ" & gStr
                End If
            End If
        End If
    End Sub
    '==================================================================================================
    Private Sub Make_Jared()
        On Error Resume Next

        Dim S As String = ""
        ' The same SSend filter as Make_ACC_D_E, so inventory and ledger totals follow the same
        ' CheckBox6 choice.
        If CheckBox6.Checked = False Then S = " And SSend = 'مرحل'"

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The first window covers dates from F_Date1 onwards and strictly before FDate.
            ' Example: F_Date1 on day 1 and FDate on day 10 gives days 1 to 9. When FDate equals
            ' F_Date1, the window is empty.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' And [CodeInv] <> 4 And [Date] >= '" & Format(F_Date1, R_Date) & "' And [Date] < '" & Format(FDate.Value, R_Date) & "'" & S

        ElseIf DatabaseType = DatabaseTypes.Access Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' And [CodeInv] <> 4 And [Date] >= #" & Format(F_Date1, R_Date) & "# And [Date] < #" & Format(FDate.Value, R_Date) & "#" & S

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where NoInv <> 'نموذج صنع' And NoInv <> 'تصحيح' And NoPec = 'مخزنية' And CodeInv <> 4 And Date >= '" & Format(F_Date1, R_Date) & "' And Date < '" & Format(FDate.Value, R_Date) & "'" & S
        End If

        ' Sets the command text for the window before FDate; it is executed just below.
        Jared()

        '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        SumJ = 0
        ' Reads the single aggregate row. If no row comes back, SumJ stays 0. If Sum yields Null
        ' because no rows matched, Math.Round raises an error, the assignment is skipped, and SumJ
        ' keeps the 0 set above.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            If GDR.HasRows Then
                SumJ = Math.Round(GDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            If AccessDR.HasRows Then
                SumJ = Math.Round(AccessDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            If MyDR.HasRows Then
                SumJ = Math.Round(MyDR("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            MyDR.Close()
        End If
        '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The second window runs from FDate to TDate inclusive (Between). Together with the
            ' first window it covers F_Date1 through TDate. Example: F_Date1 on day 1, FDate on
            ' day 10 and TDate on day 20 give days 1 to 9, then days 10 to 20.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية'  And [CodeInv] <> 4 And [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'" & S

        ElseIf DatabaseType = DatabaseTypes.Access Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية'  And [CodeInv] <> 4 And [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#" & S

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where NoInv <> 'نموذج صنع' And NoInv <> 'تصحيح' And NoPec = 'مخزنية'  And CodeInv <> 4 And Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'" & S
        End If

        ' Rebuilds the command text with the new gStr; the rate and price settings are the same as
        ' in the first call.
        Jared()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            ' The second window's value is added to the first and rounded. An empty result leaves
            ' the first window's value unchanged.
            If GDR.HasRows Then SumJ = Math.Round(SumJ + GDR("SumJ"), Users_Digits)
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            If AccessDR.HasRows Then SumJ = Math.Round(SumJ + AccessDR("SumJ"), Users_Digits)
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            If MyDR.HasRows Then SumJ = Math.Round(SumJ + MyDR("SumJ"), Users_Digits)
            MyDR.Close()
        End If
    End Sub
    '==================================================================================================
    Private Sub Khetam()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        ' Resets the totals and the counter so that repeated OK clicks do not carry over the
        ' previous run's sums.
        Maden1 = 0 : Daen1 = 0 : Maden2 = 0 : Daen2 = 0 : Maden3 = 0 : Daen3 = 0 : Maden4 = 0 : Daen4 = 0
        CN = 0

        ' Closes the connection if it is open (ADODB state 1) before opening the temp file in the
        ' application's Temp folder.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Each run gets a fresh table name, which Create_Tables builds with the argument 4. Every
        ' later query uses TTi.
        TTi = Get_TableName()

        Create_Tables(TTi, 4)

        ' The order matters. Write_ACC_A fills the rows, Make_ACC_D_E may replace their totals,
        ' and Make_Jared sets SumJ, which the loop below reads.
        Write_ACC_A()
        '--------------------------------------------------------------------------------
        Make_ACC_D_E()

        Make_Jared()

        '--------------------------------------------------------------------------------
        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(Users_Code2, "'", "''") & "'") > 0 Then
            tCodeR = TDataRc.Fields("CodeR").Value
        Else
            tCodeR = ""
        End If

        ' Walks every row in code order, rewriting some rows and totalling the others.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Order By [Code]")

        With TDataRc
            Do Until .EOF
                ' With Different, each row uses its own rate, or its reciprocal to 5 places. A row
                ' in the selected currency uses 1. Any other row uses the ratio of its rate to the
                ' chosen rate. Example: row SolM 4 and chosen 2 give 2 when Users_Check(33) is
                ' True and 0.5 otherwise.
                If SMoney.Text = "Different" Then
                    If Users_Check(33) = True Then
                        tSolM = .Fields("SolM").Value
                    Else
                        tSolM = Math.Round(1 / .Fields("SolM").Value, 5)
                    End If
                ElseIf .Fields("Money").Value = SMoney.Text Then
                    tSolM = 1
                Else
                    If Users_Check(33) = True Then
                        tSolM = Math.Round(.Fields("SolM").Value / Val(SolM.Text), 5)
                    Else
                        tSolM = Math.Round(Val(SolM.Text) / .Fields("SolM").Value, 5)
                    End If
                End If
                '---------------------------------------------------------------------------
                If .Fields("NameKh").Value = "Operating Account" And Not .Fields("NoName").Value Then
                    If Not .Fields("RMaden").Value = 0 Then
                        Maden1 = Maden1 + Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen1 = Daen1 + Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "Trading Account" And Not .Fields("NoName").Value Then
                    If Not .Fields("RMaden").Value = 0 Then
                        Maden2 = Maden2 + Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen2 = Daen2 + Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "Gains & Losses" And Not .Fields("NoName").Value Then
                    If Not .Fields("RMaden").Value = 0 Then
                        Maden3 = Maden3 + Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen3 = Daen3 + Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields("NameKh").Value = "Balance Sheet" And Not .Fields("NoName").Value Then
                    If Not .Fields("RMaden").Value = 0 Then
                        Maden4 = Maden4 + Math.Abs(.Fields("RMaden").Value * tSolM)
                    Else
                        Daen4 = Daen4 + Math.Abs(.Fields("RDaen").Value * tSolM)
                    End If
                End If
                '---------------------------------------------------------------------------
                If NameKh.Text = .Fields("NameKh").Value Or NameKh.Text = "Income Statement" And (.Fields("NameKh").Value = "Trading Account" Or .Fields("NameKh").Value = "Gains & Losses") Then
                    ' The parent row tCodeR is replaced by SumJ and relabelled with the selected
                    ' category. A positive SumJ goes to Maden; a zero or negative SumJ goes to
                    ' Daen. Its R fields keep the unrounded value.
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
                        ' Every other rewritten row shows only its converted net side. Example:
                        ' RMaden 120 with tSolM 0.5 gives Maden 60 and Daen 0.
                        .Fields("Maden").Value = Math.Round(Math.Abs(.Fields("RMaden").Value * tSolM), Users_Digits)
                        .Fields("Daen").Value = Math.Round(Math.Abs(.Fields("RDaen").Value * tSolM), Users_Digits)
                    End If
                    ' With a single currency selected, rewritten rows are stamped with it. With
                    ' Different, they keep their own currency.
                    If SMoney.Text <> "Different" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                    .Update()
                End If
                '---------------------------------------------------------------------------
                CN = CN + 1
                Application.DoEvents()
                ' MoveNext comes before the title update. After EOF the same recordset is used to
                ' append the summary rows.
                .MoveNext()
                Me.Text = "The Final Accounts ..." & CN
            Loop

            ' For Trading Account or Income Statement, the operating net becomes one transfer row.
            ' Example: Maden1 800 and Daen1 1000 give From Operating Account with Daen 200. Equal
            ' nonzero totals add a row with both sides 0 and no Name.
            If NameKh.Text = "Trading Account" Or NameKh.Text = "Income Statement" Then
                If Not Maden1 = 0 Or Not Daen1 = 0 Then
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
                    If Maden1 < Daen1 Then
                        .Fields("Name").Value = "From Operating Account"
                        .Fields("Daen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                    ElseIf Maden1 > Daen1 Then
                        .Fields("Name").Value = "To Operating Account"
                        .Fields("Maden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                    End If
                    If SMoney.Text <> "Different" Then
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        ' With Different, summary rows take the user's default currency, symbol
                        ' and rate.
                        .Fields("Money").Value = Users_Money
                        .Fields("RMoney").Value = Users_RmzMoney
                        .Fields("SolM").Value = Users_SolM
                    End If
                    .Update()
                End If
                ' The closing inventory row with code Z takes SumJ on the side opposite to the
                ' parent row above: credit when positive, debit when negative.
                If SumJ <> 0 Then
                    .AddNew()
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = "Z"
                    .Fields("Name").Value = "Closing Inventory"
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
                    If SMoney.Text <> "Different" Then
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
            '-  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -
            If NameKh.Text = "Gains & Losses" Then
                If SumJ > 0 Then
                    Daen1 = Daen1 + SumJ
                Else
                    Maden1 = Maden1 + Math.Abs(SumJ)
                End If
                Maden2 = Maden2 + Maden1
                Daen2 = Daen2 + Daen1
                If Not Maden2 = 0 Or Not Daen2 = 0 Then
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
                        .Fields("Name").Value = "From Trading Account"
                        .Fields("Daen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                    ElseIf Maden2 > Daen2 Then
                        .Fields("Name").Value = "To Trading Account"
                        .Fields("Maden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                    End If
                    If SMoney.Text <> "Different" Then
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
            '-  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -
            If NameKh.Text = "Gains & Losses" Or NameKh.Text = "Income Statement" Then
                ' Income Statement folds SumJ and the operating totals into trading here, because
                ' the Gains & Losses block above did not run for it. For Gains & Losses, trading
                ' already holds them, so they are not added twice.
                If NameKh.Text = "Income Statement" Then
                    If SumJ > 0 Then
                        Daen1 = Daen1 + SumJ
                    Else
                        Maden1 = Maden1 + Math.Abs(SumJ)
                    End If
                    Maden2 = Maden2 + Maden1
                    Daen2 = Daen2 + Daen1
                End If
                ' SumJ goes to the balance-sheet totals on the side opposite to the one used in
                ' the operating totals, and the net of the Gains & Losses totals, now holding
                ' trading, is moved into them.
                If SumJ > 0 Then
                    Maden4 = Maden4 + SumJ
                Else
                    Daen4 = Daen4 + Math.Abs(SumJ)
                End If
                Maden3 = Maden3 + Maden2 : Daen3 = Daen3 + Daen2
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If

                ' A ZZ row is added only when the balance-sheet totals differ. A larger Maden4 is
                ' recorded on the credit side as gains. Example: Maden4 1000 and Daen4 900 give
                ' Currencies Gains with Daen 100.
                If (Not Maden4 = 0 Or Not Daen4 = 0) And Not Maden4 = Daen4 Then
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
                        .Fields("Name").Value = "Currencies Gains"
                        .Fields("Daen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                    ElseIf Maden4 < Daen4 Then
                        .Fields("Name").Value = "Currencies Losses"
                        .Fields("Maden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                    End If
                    If SMoney.Text <> "Different" Then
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
            '-  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -  -
            If NameKh.Text = "Balance Sheet" Then
                If SumJ > 0 Then
                    Daen1 = Daen1 + SumJ
                Else
                    Maden1 = Maden1 + Math.Abs(SumJ)
                End If
                Maden3 = Maden3 + Maden2 + Maden1 : Daen3 = Daen3 + Daen2 + Daen1
                If SumJ > 0 Then
                    Maden4 = Maden4 + SumJ
                Else
                    Daen4 = Daen4 + Math.Abs(SumJ)
                End If

                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If

                ' Example: all totals 0 except Maden4 500 and Daen4 300, with SumJ 0. Daen3
                ' becomes 200, which yields Net Gains with Daen 200.
                If Maden4 > Daen4 Then
                    Daen3 = Daen3 + Maden4 - Daen4
                ElseIf Maden4 < Daen4 Then
                    Maden3 = Maden3 + Daen4 - Maden4
                End If
                '-
                If Not Maden3 = 0 Or Not Daen3 = 0 Then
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
                        .Fields("Name").Value = "Net Gains"
                        .Fields("Daen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                    ElseIf Maden3 > Daen3 Then
                        .Fields("Name").Value = "Net Losses"
                        .Fields("Maden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                    End If
                    If SMoney.Text <> "Different" Then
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
        '--------------------------------------------------------------------------------
        TDataRc.Close()

        ' These deletions run after the summary rows are added, so those rows are removed too when
        ' they match, such as a transfer row with both sides 0 while CheckBox5 is unchecked.
        If CheckBox4.Checked = False Then dbTemp.Execute("Delete From [" & TTi & "] Where [NoName] <> 0")
        If CheckBox5.Checked = False Then dbTemp.Execute("Delete From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0")
        ' Income Statement keeps every category except Operating Account and Balance Sheet. Other
        ' selections keep only rows labelled with the chosen category, which summary and rewritten
        ' rows carry.
        If NameKh.Text = "Income Statement" Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] = 'Operating Account'")
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] = 'Balance Sheet'")
        Else
            dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] <> '" & Replace(NameKh.Text, "'", "''") & "'")
        End If

        Me.Text = "The Final Accounts ..."

        dbTemp.Close()

        Me.Cursor = Cursors.Default
    End Sub
    '==================================================================================================
    Private Sub FrmAAE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Read_Money fills SMoney and the two hidden lists in parallel. Get_Dates sets the date
        ' pickers, and their values are saved as the baseline that Make_ACC_D_E compares against.
        Read_Money(SMoney, LRMoney, LSolM)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        F_Date1 = FDate.Value
        T_Date1 = TDate.Value
        ' Different is appended to all three lists at the same index, with an empty symbol and
        ' rate 1, so the index pairing still holds.
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "Different"
        ' The category is preset from gStr1. The price choice is preset from Users_PurPriceE;
        ' Get_Prices reads it inside Jared.
        NameKh.Text = gStr1
        TSale.Text = Users_PurPriceE
    End Sub
    '==================================================================================================
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        ' All three user codes are required. Otherwise FrmCNE1 may be shown, depending on
        ' Users_CheckL(168), and no table is built.
        If Users_Code2 = "" Or Users_Code3 = "" Or Users_Code13 = "" Then
            If Users_CheckL(168) = True Then FrmCNE1.ShowDialog()
            Exit Sub
        End If

        Dim Frm As New FrmANE4
        ' Val(SolM.Text) is a divisor throughout Khetam and Jared, so a zero rate becomes 1 before
        ' the build.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Khetam()

        ' The selections are copied into shared variables only after Khetam has filled the temp
        ' table.
        tName = NameKh.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        CardG_Money = SMoney.Text
        CardG_RMoney = RMoney.Text
        CardG_SolM = Val(SolM.Text)
        CardG_Code = TSale.Text
        '------------------------------------------------------------------------------------
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        '------------------------------------------------------------------------------------
    End Sub
    '==================================================================================================
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    '==================================================================================================
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Moves both hidden lists to the same index as SMoney, then copies that entry's rate and
        ' symbol into the text boxes. Example: picking index 2 shows the third rate in LSolM.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    '==================================================================================================
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' Val(SolM.Text) is used as a divisor in Khetam and Jared, so 0, empty or non-numeric text
        ' becomes 1 when the box is left, and again in CmdOk_Click (Enter runs it from the box).
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    '==================================================================================================
End Class
