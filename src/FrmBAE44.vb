''' <summary>
''' Filter form for one item's movements. MoveAC fills a temp Access table with an opening row and
''' running balances for the item's two types, and CmdOk_Click then opens FrmBNE44.
''' </summary>
Public Class FrmBAE44
    ' NumInv = reference number field.
    ' RecInv = document entry number field.
    ' CodeInv = document code field.
    ' NoInv = document name field.
    ' CodeA = account code field.
    ' NameA = account name field.
    ' CodeI = item code field.
    ' NameI = item name field.

    Private S1 As String
    ''' <summary>
    ''' DS is shared by the code lookups. Each lookup fills one named table (Stock_A, ACC_A or
    ''' ACC_B), reads row 0, then clears that table so the next lookup cannot read a stale row at
    ''' index 0. Read_SType also reads Stock_A, so it must run before that table is cleared.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' DT1 holds the one-row result of each opening-balance sum in MoveAC. It is cleared after
    ''' every sum, so the next Load gives the only row at index 0.
    ''' </summary>
    Private DT1 As New DataTable
    ''' <summary>
    ''' DT2 holds the movement rows of one query: the period rows, or all rows of one older
    ''' database. Add_To_Ti reads them by index, so DT2 must stay filled until the loop over its
    ''' rows ends.
    ''' </summary>
    Private DT2 As New DataTable
    ''' <summary>
    ''' NumCode is set by BCode_TextChanged from the item's Number, and reset to 0 when the code is
    ''' empty or unknown. It is written into NumCodeI on every temp row and handed on as T_NumRec.
    ''' </summary>
    Private NumCode As Integer
    ''' <summary>
    ''' CN is the value written to the Number field of the next temp row. Add_To_Ti adds 1 before
    ''' each write, so after a reset to 0 the first row gets 1.
    ''' </summary>
    Private CN As Integer
    ''' <summary>
    ''' R1 is the conversion ratio Add_To_Ti works out for a row whose currency differs from the
    ''' selected one.
    ''' </summary>
    Private R1 As Double
    ''' <summary>
    ''' Rased1 and Rased2 are running balances for the item's first and second type (SType.Items(0)
    ''' and Items(1)). Every temp row stores both balances as they stand after that row's movement.
    ''' </summary>
    Private Rased1 As Double
    Private Rased2 As Double
    ''' <summary>
    ''' TDataRc is the recordset Add_To_Ti writes to. MoveAC opens it on a temp table before any
    ''' call to Add_To_Ti and closes it after each batch.
    ''' </summary>
    Private TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' LRMoney and LSolM are hidden lists kept parallel to SMoney's items. The same index gives a
    ''' currency's RMoney text and its rate, which is why Load appends to all three together.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL literal by doubling single quotes, so
    ''' it''s stays one literal. For MySQL, backslashes are doubled as well, so a\b is sent as a\\b.
    ''' Both steps work on the whole string and return the result.
    ''' </summary>
    Private Function SqlStr(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then
            Value = Replace(Value, "\", "\\")
        End If
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Sam = 0 writes the opening-balance row from the form's own values and the current balances.
    ''' Any other value copies DT2 row X, converts its amounts to the chosen currency, moves the
    ''' balances by the row's quantities, and stores them. Under On Error Resume Next, a field that
    ''' fails to take its value is skipped, and the rest of the row is still written and updated.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer)
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""
                .Fields("CodeInv").Value = 20
                .Fields("NoInv").Value = "Open Balance"
                .Fields("Date").Value = FDate.Value
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("CCode").Value = ""
                .Fields("Customer").Value = ""
                .Fields("NoteA").Value = "Open Balance"
                .Fields("Stock").Value = SStock.Text
                .Fields("SGroup").Value = SGroup.Text
                .Fields("NumCodeI").Value = NumCode
                .Fields("CodeI").Value = BCode.Text
                .Fields("NameI").Value = BName.Text
                .Fields("Type").Value = SType.Text
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = Mensure.Text
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("QtyIn").Value = 0
                .Fields("QtyOut").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SolRet").Value = 0
                .Fields("SSend").Value = ""
                .Fields("Date1").Value = FDate.Value
                .Fields("Date2").Value = FDate.Value
                ' The opening row stores the balances the six sums in MoveAC built from movements
                ' before FDate, before any movement in the period is applied.
                .Fields("Rased1").Value = Rased1
                .Fields("Rased2").Value = Rased2
                .Update()
                Text = "Item Statement ..." & CN
            Else
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                ' The temp fields shift names: NumInv takes the source row's Number, RecInv takes
                ' its NumInv, and NoInv takes NoInvE. The correction test further down reads NoInv
                ' as written here.
                .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                .Fields("RecInv").Value = DT2.Rows(X)("NumInv").ToString
                .Fields("CodeInv").Value = DT2.Rows(X)("CodeInv").ToString
                .Fields("NoInv").Value = DT2.Rows(X)("NoInvE").ToString
                .Fields("Date").Value = DT2.Rows(X)("Date").ToString
                ' When the row's currency text equals the chosen one, its amounts are copied
                ' unchanged and the chosen rate is stored with them.
                If DT2.Rows(X)("Money").ToString = SMoney.Text Then
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                    .Fields("UPrice").Value = DT2.Rows(X)("UPrice").ToString
                    .Fields("Total").Value = DT2.Rows(X)("GG_Total").ToString
                    .Fields("SolRet").Value = DT2.Rows(X)("G_SolRet").ToString
                Else
                    ' Users_Check(33) picks which way the ratio runs. With a row SolM of 3.75 and
                    ' a chosen SolM of 1, the flag gives R1 = 3.75, so a UPrice of 10 becomes
                    ' 37.5. Without it, R1 = 1 / 3.75, and the same UPrice becomes 2.67 when
                    ' Users_Digits is 2.
                    If Users_Check(33) = True Then
                        R1 = Val(DT2.Rows(X)("SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X)("SolM").ToString)
                    End If
                    ' "Different" is the mixed entry added in the Load handler. It keeps each row's
                    ' own currency, rate and amounts, and R1 is not applied.
                    If SMoney.Text = "Different" Then
                        .Fields("Money").Value = DT2.Rows(X)("Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X)("RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("SolM").ToString
                        .Fields("UPrice").Value = DT2.Rows(X)("UPrice").ToString
                        .Fields("Total").Value = DT2.Rows(X)("GG_Total").ToString
                        .Fields("SolRet").Value = DT2.Rows(X)("G_SolRet").ToString
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        ' The text amount is converted to a number by the multiplication. Each
                        ' converted amount is rounded to Users_Digits on its own, so Total need
                        ' not equal a sum of the rounded parts.
                        .Fields("UPrice").Value = Math.Round((DT2.Rows(X)("UPrice").ToString * R1), Users_Digits)
                        .Fields("Total").Value = Math.Round((DT2.Rows(X)("GG_Total").ToString * R1), Users_Digits)
                        .Fields("SolRet").Value = Math.Round((DT2.Rows(X)("G_SolRet").ToString * R1), Users_Digits)
                    End If
                End If
                .Fields("CodeA").Value = DT2.Rows(X)("Code").ToString
                .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString
                .Fields("Stock").Value = DT2.Rows(X)("Stock").ToString
                .Fields("SGroup").Value = DT2.Rows(X)("SGroup").ToString
                .Fields("NumCodeI").Value = NumCode
                .Fields("CodeI").Value = BCode.Text
                .Fields("NameI").Value = BName.Text
                .Fields("Type").Value = DT2.Rows(X)("Type").ToString
                .Fields("Serial").Value = DT2.Rows(X)("Serial").ToString
                .Fields("Note").Value = DT2.Rows(X)("G_Note").ToString
                .Fields("Mensure").Value = DT2.Rows(X)("Mensure").ToString
                .Fields("Color").Value = DT2.Rows(X)("Color").ToString
                .Fields("Discount").Value = DT2.Rows(X)("G_Discount").ToString
                .Fields("VAT").Value = DT2.Rows(X)("G_VAT").ToString
                .Fields("QtyIn").Value = DT2.Rows(X)("QtyIn").ToString
                .Fields("QtyOut").Value = DT2.Rows(X)("QtyOut").ToString
                .Fields("SSend").Value = DT2.Rows(X)("SSendE").ToString
                .Fields("Date1").Value = DT2.Rows(X)("Date1").ToString
                .Fields("Date2").Value = DT2.Rows(X)("Date2").ToString
                ' Correction rows move both balances at once, in directions set by NNoInv. For
                ' example, with NNoInv = -1, QtyOut 5, QtyIn 5, Rased1 10 and Rased2 2, the result
                ' is Rased1 5 and Rased2 7, so quantity shifts from the first type to the second.
                ' MoveAC's correction sums for earlier dates follow the same signs.
                If .Fields("NoInv").Value = "Correction Items" Then
                    If DT2.Rows(X)("NNoInv").ToString = -1 Then
                        Rased1 = Math.Round(Rased1 - DT2.Rows(X)("QtyOut").ToString, Users_Digits)
                        Rased2 = Math.Round(Rased2 + DT2.Rows(X)("QtyIn").ToString, Users_Digits)
                    Else
                        Rased1 = Math.Round(Rased1 + DT2.Rows(X)("QtyIn").ToString, Users_Digits)
                        Rased2 = Math.Round(Rased2 - DT2.Rows(X)("QtyOut").ToString, Users_Digits)
                    End If
                Else
                    ' Any row whose Type differs from SType.Items(0), including a blank Type, is
                    ' counted in Rased2.
                    If DT2.Rows(X)("Type").ToString = SType.Items(0) Then
                        Rased1 = Math.Round(Rased1 + DT2.Rows(X)("QtyIn").ToString - DT2.Rows(X)("QtyOut").ToString, Users_Digits)
                    Else
                        Rased2 = Math.Round(Rased2 + DT2.Rows(X)("QtyIn").ToString - DT2.Rows(X)("QtyOut").ToString, Users_Digits)
                    End If
                End If
                ' The stored balances include this row's own movement, so each row shows the stock
                ' after it.
                .Fields("Rased1").Value = Rased1
                .Fields("Rased2").Value = Rased2
                .Update()
                Text = "Item Statement ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the filter S1 once, and reuses it for the six opening sums, the period query and
    ''' every older database. The steps run in this order: reopen the temp database, make a fresh
    ''' table, reset the balances, build the filter, sum the openings, write the opening row, then
    ''' append the period rows. Because SType.Items(0) and Items(1) are read, the item lookup must
    ''' already have loaded both types. CmdOk stays disabled until it has.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Dim I, XX As Integer, TTt As String
        Dim QFail As Boolean = False
        Cursor = Cursors.WaitCursor
        ' State 1 is ADO's open state. The connection is closed first so that Open does not fail
        ' on a connection left open by an earlier run.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Every run writes to a newly named table from Get_TableName, so rows from an earlier
        ' click are not mixed in.
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        ' The balances and the counter are reset, so a second click on OK starts from zero instead
        ' of from the last run's totals.
        Rased1 = 0 : Rased2 = 0
        S1 = "" : CN = 0
        ' Unless Check09 is ticked, only rows whose SSend equals the given value are included.
        If Check09.Checked = False Then
            S1 = S1 & " And [SSend] = 'مرحل'"
        End If
        ' Each unticked document name in either list is excluded by NoInvE. Add_List1 puts every
        ' name into List2, and leaves unticked the names the user's checks do not allow, so those
        ' names are excluded unless the user ticks them.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                S1 = S1 & " And [NoInvE] <> '" & List1.Items(I) & "'"
            End If
        Next I
        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then
                S1 = S1 & " And [NoInvE] <> '" & List2.Items(I) & "'"
            End If
        Next I
        ' When Users_Check(34) is off, SP rows are filtered out. SQL Server gets the string
        ' 'False', while the other databases get the bare False literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = False"
        End If
        ' The account filter uses SCode only when SName is filled, which SCode_TextChanged does
        ' only for a code it found. An unknown code therefore adds no account filter at all.
        If SName.Text <> "" Then
            S1 = S1 & " And [Code] = '" & SqlStr(SCode.Text) & "'"
        End If
        If Customer.Text <> "" Then
            S1 = S1 & " And [CCode] = '" & SqlStr(CCode.Text) & "'"
        End If
        If SStock.Text <> "" Then
            S1 = S1 & " And [Stock] = '" & SqlStr(SStock.Text) & "'"
        End If
        If SGroup.Text <> "" Then
            S1 = S1 & " And [SGroup] = '" & SqlStr(SGroup.Text) & "'"
        End If
        If SType.Text <> "" Then
            S1 = S1 & " And [Type] = '" & SqlStr(SType.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            S1 = S1 & " And [Mensure] = '" & SqlStr(Mensure.Text) & "'"
        End If
        ' These exclusions are part of S1, so they apply to the opening sums as well as to the
        ' movement queries.
        S1 = S1 & " And [NoInv] <> 'نموذج صنع' And [CodeInv] <> 4"
        ' S1 is written with bracketed names. For MySQL it goes once through Replace_MySql before
        ' any query adds it to its text.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
        ' The temp recordset is opened before the sums, because Add_To_Ti(0, 0) may write the
        ' opening row as soon as they finish.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Err is cleared here so the QFail test after the sums reflects only errors raised from
        ' this point on.
        Err.Clear()
        ' The first three sums build Rased1 from rows before FDate. They add QtyIn - QtyOut of the
        ' first type's non-correction rows, subtract QtyOut of correction rows with NNoInv -1, and
        ' add QtyIn of correction rows with NNoInv 1. For example, 20 - 3 + 2 gives 19. Access
        ' gets the date between # signs; the other two databases get it in quotes.
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyIn] - [QtyOut])" & _
                                        " AS Rased1 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] <> 'تصحيح' And [Type] = '" & SqlStr(SType.Items(0)) & "'", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyIn] - [QtyOut])" & _
                                        " AS Rased1 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                        "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] <> 'تصحيح' And [Type] = '" & SqlStr(SType.Items(0)) & "'", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyIn - QtyOut)" & _
                                        " AS Rased1 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                        "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And NoInv <> 'تصحيح' And Type = '" & SqlStr(SType.Items(0)) & "'", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased1")) Then
            ' Sum returns NULL when no earlier row matches. That row is skipped, and the balance
            ' keeps its previous value. The same holds for the five sums below.
            Rased1 = Math.Round(Rased1 + DT1.Rows(0)("Rased1").ToString, Users_Digits)
        End If
        ' The table is cleared, so the next Load leaves its result as the only row, at index 0.
        DT1.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyOut])" & _
                                        " AS Rased1 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] = 'تصحيح' And [NNoInv] = -1", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyOut])" & _
                                            " AS Rased1 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                        "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And [NoInv] = 'تصحيح' And [NNoInv] = -1", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyOut)" & _
                                        " AS Rased1 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                        "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And NoInv = 'تصحيح' And NNoInv = -1", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' Correction QtyOut with NNoInv -1 lowers the first type's opening balance, the same as in
        ' Add_To_Ti.
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased1")) Then
            Rased1 = Math.Round(Rased1 - DT1.Rows(0)("Rased1").ToString, Users_Digits)
        End If
        DT1.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyIn])" & _
                                        " AS Rased1 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] = 'تصحيح' And [NNoInv] = 1", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyIn])" & _
                                            " AS Rased1 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                        "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And [NoInv] = 'تصحيح' And [NNoInv] = 1", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyIn)" & _
                                        " AS Rased1 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                        "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And NoInv = 'تصحيح' And NNoInv = 1", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased1")) Then
            Rased1 = Math.Round(Rased1 + DT1.Rows(0)("Rased1").ToString, Users_Digits)
        End If
        DT1.Clear()
        ' The last three sums build Rased2 the same way for SType.Items(1), with the correction
        ' signs reversed: QtyOut is subtracted where NNoInv is 1, and QtyIn is added where it is
        ' -1. If S1 already holds a Type filter for the first type, this sum returns NULL and
        ' Rased2 stays 0.
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyIn] - [QtyOut])" & _
                                        " AS Rased2 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] <> 'تصحيح' And [Type] = '" & SqlStr(SType.Items(1)) & "'", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyIn] - [QtyOut])" & _
                                        " AS Rased2 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                        "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] <> 'تصحيح' And [Type] = '" & SqlStr(SType.Items(1)) & "'", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyIn - QtyOut)" & _
                                        " AS Rased2 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                        "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And NoInv <> 'تصحيح' And Type = '" & SqlStr(SType.Items(1)) & "'", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' The first Load with the alias Rased2 adds a Rased2 column to DT1. The Rased1 column
        ' stays in DT1 and is left empty in these rows.
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased2")) Then
            Rased2 = Math.Round(Rased2 + DT1.Rows(0)("Rased2").ToString, Users_Digits)
        End If
        DT1.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyOut])" & _
                                        " AS Rased2 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And [NoInv] = 'تصحيح' And [NNoInv] = 1", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyOut])" & _
                                            " AS Rased2 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                            "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And [NoInv] = 'تصحيح' And [NNoInv] = 1", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyOut)" & _
                                            " AS Rased2 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                            "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And NoInv = 'تصحيح' And NNoInv = 1", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased2")) Then
            Rased2 = Math.Round(Rased2 - DT1.Rows(0)("Rased2").ToString, Users_Digits)
        End If
        DT1.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select Sum([QtyIn])" & _
                                        " AS Rased2 From Stock_F_G WHERE [Date] < '" & Format(FDate.Value, R_Date) & _
                                        "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] = 'تصحيح' And [NNoInv] = -1", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select Sum([QtyIn])" & _
                                            " AS Rased2 From Stock_F_G WHERE [Date] < #" & Format(FDate.Value, R_Date) & _
                                            "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                        " And [NoInv] = 'تصحيح' And [NNoInv] = -1", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Sum(QtyIn)" & _
                                        " AS Rased2 From Stock_F_G WHERE Date < '" & Format(FDate.Value, R_Date) & _
                                        "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                            " And NoInv = 'تصحيح' And NNoInv = -1", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        If DT1.Rows.Count > 0 AndAlso Not IsDBNull(DT1.Rows(0)("Rased2")) Then
            Rased2 = Math.Round(Rased2 + DT1.Rows(0)("Rased2").ToString, Users_Digits)
        End If
        DT1.Clear()
        ' QFail is set if any of the six sums raised an error. The sums that did succeed are still
        ' kept in the balances.
        If Err.Number <> 0 Then QFail = True
        ' The opening row is written only when a balance is non-zero. With both at 0, the first
        ' period movement becomes Number 1.
        If Rased1 <> 0 Or Rased2 <> 0 Then
            Add_To_Ti(0, 0)
        End If
        ' Err is cleared again, so the period query's errors are judged apart from anything
        ' Add_To_Ti(0, 0) raised.
        Err.Clear()
        ' The period query includes both FDate and TDate. It is ordered by Date, NumB, Number and
        ' Num, and that order decides how the running balances build up row by row. Rows before
        ' FDate are left out, because the sums above already hold them.
        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
            GSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & _
                                               "' And [Date] <= '" & Format(TDate.Value, R_Date) & _
                                               "' And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                               " Order By [Date], [NumB], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
            AccessCmd = New OleDb.OleDbCommand("Select * From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & _
                               "# And [Date] <= #" & Format(TDate.Value, R_Date) & _
                               "# And [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                               " Order By [Date], [NumB], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_F_G WHERE Date >= '" & Format(FDate.Value, R_Date) & _
                                               "' And Date <= '" & Format(TDate.Value, R_Date) & _
                                               "' And G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                               " Order By Date, NumB, Number, Num", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
        End If
        If Err.Number <> 0 Then QFail = True
        ' Rows are appended in query order. DoEvents lets the window repaint, so the caption
        ' counter set in Add_To_Ti shows progress.
        For I = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, I)
            Application.DoEvents()
        Next
        ' DT2 is emptied and the recordset closed before the older-database loop reuses them.
        DT2.Clear()
        TDataRc.Close()
        ' With Check19 ticked, a chain of databases is walked, starting from Users_DataBase. Each
        ' database's Constants row names the next one in SDataBase. The walk stops when that name
        ' is empty or a connection does not pass. These rows go to a second table, TTi1, and are
        ' read without any date limit.
        If Check19.Checked = True Then
            XX = 0
            TTt = Users_DataBase
            While TTt <> ""
                ' The counter and balances restart for each database, so the running balances in
                ' TTi1 restart too, and Number values repeat until the renumbering below.
                CN = 0
                Rased1 = 0 : Rased2 = 0
                OldGeneralConnection(TTt, False)
                ' PassGo is read right after OldGeneralConnection to decide whether this database
                ' is read at all.
                If PassGo = True Then
                    ' TTi1 is created only for the first database that opens; later databases
                    ' append to it.
                    If XX = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    Err.Clear()
                    If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F_G WHERE [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                                           " Order By [Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then ' Access
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From Stock_F_G WHERE [G_Code] = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                           " Order By [Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_F_G WHERE G_Code = '" & SqlStr(BCode.Text) & "'" & S1 & _
                                           " Order By Date, NumB, Number, Num", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If
                    If Err.Number <> 0 Then QFail = True
                    For I = 0 To DT2.Rows.Count - 1
                        Add_To_Ti(1, I)
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    XX = XX + 1
                    ' TTt is emptied before the read, so if reading Constants fails, the walk ends
                    ' instead of repeating the same database.
                    TTt = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then ' SQL
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read()
                        ' The next database comes from the SDataBase field of the first Constants
                        ' row.
                        TTt = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read()
                        TTt = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read()
                        TTt = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    ' A database that does not open ends the walk and takes 1 from XX. For
                    ' example, two databases read and a third that fails leave XX at 1, but one
                    ' read and a second that fails leave XX at 0, and then the renumbering below
                    ' is skipped.
                    TTt = ""
                    XX = XX - 1
                End If
                ' All three old connections are closed after each database, whatever its type, so
                ' the next OldGeneralConnection starts from closed connections.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            End While
            ' Rewrites Number as 1, 2, 3 and so on in Date and then Number order, so two databases
            ' that each gave 1 to 3 become 1 to 6 in date order. The stored Rased1 and Rased2
            ' values are not recalculated.
            If XX > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While TDataRc.EOF = False
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                End While
                TDataRc.Close()
            End If
        End If
        ' The temp database is closed only after every batch has been written.
        dbTemp.Close()
        Cursor = Cursors.Default
        ' The warning is shown when any sum or movement query raised an error; whatever was read
        ' is still in the temp tables.
        If QFail = True Then
            MsgBox("Some movements could not be read, the report may be incomplete", MsgBoxStyle.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' List1 gets only the document names the user's checks allow, all ticked. List2 gets every
    ''' name, ticked only when allowed. MoveAC excludes a name that is unticked in either list.
    ''' Users_CheckL(51) controls both the purchase names and the opening inventory name.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(61) = True Then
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
        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If
        If Users_CheckL(71) = True Then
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
        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_CheckL(81) = True Then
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
        If Users_CheckL(91) = True Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If
        ' If List1 is empty, this assignment raises an error, which On Error Resume Next passes
        ' over, so List2 is still set.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Read_Money fills SMoney and the two hidden lists. "Different", an empty RMoney and a rate of
    ''' 1 are then appended to all three at the same index, so SMoney_SelectedIndexChanged keeps
    ''' them paired.
    ''' </summary>
    Private Sub FrmBAE44_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "Different"
        Mensure.Text = tMensure
        SName.Text = "" : Customer.Text = "" : BName.Text = "" : NumCode = 0
        SGroup.Text = tGroup
        ' BCode is set last. Its TextChanged handler fills BName and NumCode, loads the two types,
        ' enables OK, and sets SGroup from the item, replacing the value from the line above.
        BCode.Text = tCode
    End Sub
    ''' <summary>
    ''' The rate is forced to be non-zero before MoveAC. The temp tables are then filled, and only
    ''' after that are the globals set for FrmBNE44. tColor carries the account code and name,
    ''' tMensure the customer code and name, tCodeR the currency, and T_NumRec the item number.
    ''' Users_Check(10) decides whether the report opens modeless or modal.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim RPT As FrmBNE44 = New FrmBNE44
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        Text = "Item Statement ..."
        tCode = BCode.Text : tName = BName.Text : tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text : T_NumRec = NumCode : F_Date = FDate.Value : T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text
        Checks(1) = Check01.Checked : Checks(2) = Check02.Checked : Checks(3) = Check03.Checked
        Checks(4) = Check04.Checked : Checks(6) = Check06.Checked : Checks(8) = Check08.Checked
        Checks(10) = Check10.Checked : Checks(19) = Check19.Checked
        tGroup = SGroup.Text
        If Users_Check(10) = True Then
            RPT.Show(Me)
        Else
            RPT.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The item's Type1 becomes Items(0) and its Type2 becomes Items(1). That order decides which
    ''' movements feed Rased1 and which feed Rased2.
    ''' </summary>
    Private Sub Read_SType()
        SType.Items.Clear()
        SType.Items.Add(DS.Tables("Stock_A").Rows(0)("Type1").ToString)
        SType.Items.Add(DS.Tables("Stock_A").Rows(0)("Type2").ToString)
    End Sub
    ''' <summary>
    ''' Looks up the item by code. An empty or unknown code clears the types and disables OK, so
    ''' MoveAC runs only once both types are loaded. A found item also sets tMoney from the item's
    ''' Money field.
    ''' </summary>
    Private Sub BCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BCode.TextChanged
        On Error Resume Next
        If BCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(BCode.Text) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                BName.Text = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                NumCode = Val(DS.Tables("Stock_A").Rows(0)("Number").ToString)
                SGroup.Text = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                tMoney = DS.Tables("Stock_A").Rows(0)("Money").ToString
                Read_SType()
                CmdOk.Enabled = True
            Else
                SType.Items.Clear()
                CmdOk.Enabled = False : BName.Text = "" : NumCode = 0
            End If
            DS.Tables("Stock_A").Clear()
        Else
            SType.Items.Clear()
            CmdOk.Enabled = False : BName.Text = "" : NumCode = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills SName for a found account and blanks it otherwise. MoveAC uses the blank name to drop
    ''' the account filter. NoName is compared with the string 'False' on SQL Server and with the
    ''' bare literal elsewhere.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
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
    ''' Fills Customer for a found code and blanks it otherwise. MoveAC uses the blank name to drop
    ''' the CCode filter.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlStr(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlStr(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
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
    ''' F4 opens the item picker when Users_CheckL(11) allows it. The globals are set before it
    ''' opens. On OK or Yes, column 1 of the picker's current row becomes BCode, which runs
    ''' BCode_TextChanged.
    ''' </summary>
    Private Sub BCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim RPT As FrmBLE1 = New FrmBLE1
            tCode = BCode.Text : tName = BName.Text : tGroup = SGroup.Text
            Dim R As Integer = RPT.ShowDialog(Me)
            If R = DialogResult.OK Or R = DialogResult.Yes Then
                BCode.Text = RPT.DG(1, RPT.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the account picker when Users_CheckL(1) allows it. The code chosen from column 1
    ''' goes into SCode, which runs the account lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim RPT As FrmALE1 = New FrmALE1
            tCode = SCode.Text : tName = SName.Text
            Dim R As Integer = RPT.ShowDialog(Me)
            If R = DialogResult.OK Or R = DialogResult.Yes Then
                SCode.Text = RPT.DG(1, RPT.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the customer picker, under the same Users_CheckL(1) check as the account picker.
    ''' The code chosen from column 1 goes into CCode, which runs the customer lookup.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim RPT As FrmALE5 = New FrmALE5
            tCode = CCode.Text : tName = Customer.Text
            Dim R As Integer = RPT.ShowDialog(Me)
            If R = DialogResult.OK Or R = DialogResult.Yes Then
                CCode.Text = RPT.DG(1, RPT.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same index picks the rate and RMoney text for the chosen currency. Choosing "Different"
    ''' gives a rate of 1 and an empty RMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' Keeps the rate from being 0 once the box is left, and CmdOk checks it again, since
        ' Add_To_Ti divides by it.
        If Val(SolM.Text) = 0 Then
            SolM.Text = 1
        End If
    End Sub
    ''' <summary>
    ''' Only a left click with Shift held passes List1 to Change_CheckedListBox, and the list it
    ''' returns replaces List1.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
