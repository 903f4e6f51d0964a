' Rebuilds derived data in the accounting and stock tables, running only the passes the user ticks
' in five check boxes. CmdOk_Click runs the chosen passes in a fixed order: code-to-number links
' (Check1), product and category numbers (Check2), account and customer balances (Check3), product
' and invoice balances (Check4), then employee and daily-work balances (Check5). The three balance
' passes first reset stored totals with bulk updates. They then load posted rows ordered by date,
' document number and line number and replay them one at a time through helper routines, advancing
' Bar1 as they go. The form-level DataSet and DataTables hold each pass's rows and are cleared
' when the pass ends, and the connection opened at the start is closed on both the success path
' and the error path.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class FrmStrE
    ''' <summary>
    ''' Receives the tables filled by Read_To_DataSet (ACC_A, ACC_B, Stock_A). Every pass that uses
    ''' it clears its rows afterwards, and Check5 clears it after each single-customer lookup.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' DT1, DT2 and DT3 receive the posted journal rows for Check3, the stock document rows for
    ''' Check4 and the employee journal rows for Check5. DataTable.Load adds to any rows already
    ''' present, so each table is cleared at the end of its pass and in ErrHandler.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    ''' <summary>
    ''' Document number of the invoice currently being replayed in the Check4 pass; it is set to 0
    ''' before the loop and compared with each row so that SumRate restarts when a new invoice
    ''' begins.
    ''' </summary>
    Dim Number As Integer = 0
    ''' <summary>
    ''' Rased1 and Rased2 hold the customer's Rased read from ACC_B before and after each employee
    ''' journal row in the Check5 pass. Each keeps its previous value when the lookup finds no
    ''' customer row.
    ''' </summary>
    Dim Rased1 As Double
    Dim Rased2 As Double
    ''' <summary>
    ''' Share of an invoice's other charges allotted to one line in the Check4 pass, rounded to
    ''' Users_Digits; it is 0 when the divisor is 0.
    ''' </summary>
    Dim R As Double
    ''' <summary>
    ''' Running sum of SolRet over the lines of one invoice in the Check4 pass, written to that
    ''' invoice's Stock_F rows.
    ''' </summary>
    Dim SumRate As Double
    ''' <summary>
    ''' Passed to Add_Items_Balance for each plain invoice line; whatever value it holds after that
    ''' call is written to the line's Stock_G row and added to SumRate.
    ''' </summary>
    Dim SolRet As Double

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Any runtime error jumps to ErrHandler. A failed update or read stops the later steps;
        ' the controls are re-enabled and the error is shown without closing the form.
        On Error GoTo ErrHandler
        Dim Cnt As Integer
        Dim Cnt_A As Integer
        Dim Cnt_B As Integer
        Dim Cnt_C As Integer
        Dim Cnt_D As Integer
        Dim Cnt_E As Integer
        Dim Cnt_F As Integer
        Me.Cursor = Cursors.WaitCursor

        ' Opened once before any read or update; Close_Net runs on both the success path and in
        ' ErrHandler, so every run pairs the two calls.
        Call Open_Net()

        ' Controls stay disabled until an exit path re-enables them. Application.DoEvents in every
        ' loop lets clicks through, so an enabled CmdOk could start the whole run again while one
        ' is still in progress.
        Check5.Enabled = False
        CmdOk.Enabled = False
        CmdCancel.Enabled = False
        Check1.Enabled = False
        Check2.Enabled = False
        Check3.Enabled = False
        Check4.Enabled = False

        ' For each ACC_A account, copies its Number into every column that refers to the account
        ' by its Code. T_NumRec is written unquoted, so it must be numeric text. tCode is placed
        ' inside quotes with each single quote doubled, so a code such as A'B becomes 'A''B' and
        ' does not end the SQL literal early.
        If Check1.Checked Then
            Label1.Text = "Arrangement Accounts && Customers Numbers ..."
            Call Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
            Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
            ' Bar1.Maximum equals the row count, so Cnt + 1 runs from 1 up to the maximum; with no
            ' rows the loop body never runs.
            For Cnt = 0 To DS.Tables("ACC_A").Rows.Count - 1
                tCode = DS.Tables("ACC_A").Rows(Cnt)("Code").ToString
                T_NumRec = DS.Tables("ACC_A").Rows(Cnt)("Number").ToString
                Call Data_UpDate("ACC_D", "[NumCodeD] = " & T_NumRec, " Where [CodeD] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Emp_B", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Emp_B", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Emp_B", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & Replace(tCode, "'", "''") & "'")
                ' Constants holds fourteen Code/NumCode column pairs, and each pair is matched and
                ' updated separately, so one account code may fill several of them.
                Call Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Stock_L", "[NumCode] = " & T_NumRec, " Where [Code] = '" & Replace(tCode, "'", "''") & "'")
                Bar1.Value = Cnt + 1
                Application.DoEvents()
            Next

            ' Same propagation for customers: the Number of each ACC_B row goes into the NCustomer
            ' column of six tables wherever CCode equals that customer's Code. ACC_B is read into
            ' the same DataSet beside ACC_A, which is cleared only after both loops.
            Call Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
            Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For Cnt_A = 0 To DS.Tables("ACC_B").Rows.Count - 1
                tCode = DS.Tables("ACC_B").Rows(Cnt_A)("Code").ToString
                T_NumRec = DS.Tables("ACC_B").Rows(Cnt_A)("Number").ToString
                Call Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Stock_L", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Emp_A", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Call Data_UpDate("Emp_C", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & Replace(tCode, "'", "''") & "'")
                Bar1.Value = Cnt_A + 1
                Application.DoEvents()
            Next
            ' Clears the rows of every table in DS while keeping the table definitions, so these
            ' rows are not held while later passes run.
            DS.Clear()
        End If

        ' Each Stock_A product's Number is written to Stock_A rows whose CodeG matches its code.
        ' The product's number, name and unit are also copied onto its Stock_C and Stock_G rows.
        If Check2.Checked Then
            Label1.Text = "Arrangement Products && Categories Numbers ..."
            Call Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
            Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            For Cnt_B = 0 To DS.Tables("Stock_A").Rows.Count - 1
                tCode = DS.Tables("Stock_A").Rows(Cnt_B)("Code").ToString
                T_NumRec = DS.Tables("Stock_A").Rows(Cnt_B)("Number").ToString
                Call Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & Replace(tCode, "'", "''") & "'")
                ' With Users_Check(9) set, Type1 is also copied into the Type column; otherwise
                ' Type is left unchanged. Both versions skip Stock_C rows with NumCode 0 and
                ' Stock_G rows whose SGroup is '*', so those rows keep their values.
                If Users_Check(9) = True Then
                    Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("NameA").ToString, "'", "''") & "', [Mensure] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Mensure").ToString, "'", "''") & "', [Type] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Type1").ToString, "'", "''") & "'", " Where [Code] = '" & Replace(tCode, "'", "''") & "' And [NumCode] <> 0")
                    Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("SGroup").ToString, "'", "''") & "', [Name] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("NameA").ToString, "'", "''") & "', [Mensure] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Mensure").ToString, "'", "''") & "', [Type] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Type1").ToString, "'", "''") & "'", " Where [Code] = '" & Replace(tCode, "'", "''") & "' And [SGroup] <> '*'")
                Else
                    Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("NameA").ToString, "'", "''") & "', [Mensure] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Mensure").ToString, "'", "''") & "'", " Where [Code] = '" & Replace(tCode, "'", "''") & "' And [NumCode] <> 0")
                    Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("SGroup").ToString, "'", "''") & "', [Name] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("NameA").ToString, "'", "''") & "', [Mensure] = '" & Replace(DS.Tables("Stock_A").Rows(Cnt_B)("Mensure").ToString, "'", "''") & "'", " Where [Code] = '" & Replace(tCode, "'", "''") & "' And [SGroup] <> '*'")
                End If
                Bar1.Value = Cnt_B + 1
                Application.DoEvents()
            Next
            DS.Clear()
        End If

        ' Resets payment and balance columns, then rebuilds account and customer balances by
        ' replaying every posted journal row in date order.
        If Check3.Checked Then
            Label1.Text = "Arrangement Accounts && Customers Balance ..."

            ' SolPay is zeroed on all Stock_F rows first. The next two updates refill Payment and
            ' SolPay only for CodeInv 8 and above: Cash rows count SolD as paid and Credit rows as
            ' unpaid. Rows below 8, or with any other PayE, keep SolPay at 0.
            Call Data_UpDate("Stock_F", "[SolPay] = 0", "")
            Call Data_UpDate("Stock_F", "[Payment] = [SolD], [SolPay] = [SolD]", " Where [CodeInv] >= 8 And [PayE] = 'Cash'")
            Call Data_UpDate("Stock_F", "[Payment] = 0, [SolPay] = [SolD]", " Where [CodeInv] >= 8 And [PayE] = 'Credit'")
            Call Data_UpDate("Stock_L", "[SolD] = 0", "")

            ' ACC_A totals restart from zero, while ACC_B customers restart from their FRased
            ' value, so a customer's opening amount survives the rebuild.
            Call Data_UpDate("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")
            Call Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")

            ' Rows with Rased 0 are not loaded and keep the empty labels set above. Labels are
            ' chosen from the FRased values just restored, before the journal replay below runs.
            ' For example, Rased 150 gets the debit pair and -40 the credit pair. The
            ' local-language and English labels are always written together.
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Rased] <> 0", "ACC_B", DS)
            Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For Cnt_C = 0 To DS.Tables("ACC_B").Rows.Count - 1
                If DS.Tables("ACC_B").Rows(Cnt_C)("Rased").ToString > 0 Then
                    Call Data_UpDate("ACC_B", "[SRased] = 'مدين', [SRasedE] = 'Debit'", " Where [Number] = " & DS.Tables("ACC_B").Rows(Cnt_C)("Number").ToString)
                Else
                    If DS.Tables("ACC_B").Rows(Cnt_C)("Rased").ToString < 0 Then
                        Call Data_UpDate("ACC_B", "[SRased] = 'دائن', [SRasedE] = 'Credit'", " Where [Number] = " & DS.Tables("ACC_B").Rows(Cnt_C)("Number").ToString)
                    End If
                End If

                Bar1.Value = Cnt_C + 1
                Application.DoEvents()
            Next
            DS.Clear()

            ' The same query runs through whichever provider DatabaseType selects, and the MySQL
            ' text drops the square brackets. Only rows whose SSend holds the fixed text are
            ' loaded, sorted by Date, Number, Num so entries replay chronologically. If
            ' DatabaseType matches none of the three, DT1 stays empty and the loop does nothing.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From ACC_D_E WHERE SSend = 'مرحل' Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If

            Bar1.Maximum = DT1.Rows.Count
            For Cnt_D = 0 To DT1.Rows.Count - 1
                ' A row is applied on its debit side when E_Maden is nonzero, otherwise on its
                ' credit side when E_Daen is nonzero; a row with both at zero is skipped. On the
                ' debit side E_Code gets True and the counter account CodeD gets False, and the
                ' credit branch swaps these flags. CodeD, the customer and the linked document are
                ' touched only when NumCodeD, NCustomer and NumDoc are nonzero.
                If Val(DT1.Rows(Cnt_D)("E_Maden").ToString) <> 0 Then
                    Call Make_HR(Val(DT1.Rows(Cnt_D)("E_Maden").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, True, DT1.Rows(Cnt_D)("E_Code").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                    If Val(DT1.Rows(Cnt_D)("NumCodeD").ToString) <> 0 Then
                        Call Make_HR(Val(DT1.Rows(Cnt_D)("E_Maden").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, False, DT1.Rows(Cnt_D)("CodeD").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                    End If
                    If Val(DT1.Rows(Cnt_D)("NCustomer").ToString) <> 0 Then
                        Call Make_HR_A(Val(DT1.Rows(Cnt_D)("E_Maden").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, True, DT1.Rows(Cnt_D)("CCode").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                    End If
                    If Val(DT1.Rows(Cnt_D)("NumDoc").ToString) <> 0 Then
                        ' Ins_To_Pay gets the opposite flag to the customer call: False on the
                        ' debit side and True on the credit side.
                        Call Ins_To_Pay(Val(DT1.Rows(Cnt_D)("E_Maden").ToString), Val(DT1.Rows(Cnt_D)("Type").ToString), Val(DT1.Rows(Cnt_D)("NumDoc").ToString), False, Val(DT1.Rows(Cnt_D)("E_SolM").ToString), Val(DT1.Rows(Cnt_D)("Number").ToString), DT1.Rows(Cnt_D)("E_Date").ToString, DT1.Rows(Cnt_D)("E_Code").ToString, DT1.Rows(Cnt_D)("Name").ToString, Val(DT1.Rows(Cnt_D)("NumCode").ToString))
                    End If
                Else
                    If Val(DT1.Rows(Cnt_D)("E_Daen").ToString) <> 0 Then
                        Call Make_HR(Val(DT1.Rows(Cnt_D)("E_Daen").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, False, DT1.Rows(Cnt_D)("E_Code").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                        If Val(DT1.Rows(Cnt_D)("NumCodeD").ToString) <> 0 Then
                            Call Make_HR(Val(DT1.Rows(Cnt_D)("E_Daen").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, True, DT1.Rows(Cnt_D)("CodeD").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                        End If
                        If Val(DT1.Rows(Cnt_D)("NCustomer").ToString) <> 0 Then
                            Call Make_HR_A(Val(DT1.Rows(Cnt_D)("E_Daen").ToString), Val(DT1.Rows(Cnt_D)("E_SolM").ToString), DT1.Rows(Cnt_D)("E_Money").ToString, False, DT1.Rows(Cnt_D)("CCode").ToString, DT1.Rows(Cnt_D)("Number").ToString, DT1.Rows(Cnt_D)("Date").ToString)
                        End If
                        If Val(DT1.Rows(Cnt_D)("NumDoc").ToString) <> 0 Then
                            Call Ins_To_Pay(Val(DT1.Rows(Cnt_D)("E_Daen").ToString), Val(DT1.Rows(Cnt_D)("Type").ToString), Val(DT1.Rows(Cnt_D)("NumDoc").ToString), True, Val(DT1.Rows(Cnt_D)("E_SolM").ToString), Val(DT1.Rows(Cnt_D)("Number").ToString), DT1.Rows(Cnt_D)("E_Date").ToString, DT1.Rows(Cnt_D)("E_Code").ToString, DT1.Rows(Cnt_D)("Name").ToString, Val(DT1.Rows(Cnt_D)("NumCode").ToString))
                        End If
                    End If
                End If
                Bar1.Value = Cnt_D + 1
                Application.DoEvents()
            Next
            ' Emptied so that a later Load does not add to rows left over from this run.
            DT1.Clear()
        End If

        ' Clears stock quantities, balances and SolRet values, then replays every stock document
        ' line in date order to rebuild them.
        If Check4.Checked Then
            Label1.Text = "Arrangement Products && Invoices Balance ..."
            ' This update must run before the next one. It selects products by nonzero Rased1 or
            ' Rased2, and the next statement sets those columns to 0 on every row, after which
            ' this filter would match nothing.
            Call Data_UpDate("Stock_A", "[Pur01] = 0, [Pur02] = 0, [Pur03] = 0, [Pur04] = 0, [Pur05] = 0, [Pur11] = 0, [Pur12] = 0, [Pur13] = 0, [Pur14] = 0, [Pur15] = 0, [LSale1] = 0, [OSale1] = 0, [WSale1] = 0, [ASale1] = 0, [LSale2] = 0, [OSale2] = 0, [WSale2] = 0, [ASale2] = 0", " Where Rased1 <> 0 Or Rased2 <> 0")
            Call Data_UpDate("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0, SolRet = 0", "")

            ' Stock_B is emptied completely through an empty condition. SolRet is zeroed on every
            ' Stock_F and Stock_G row so the replay below can refill it.
            Call Data_Delete("Stock_B", "")
            Call Data_UpDate("Stock_F", "SolRet = 0", "")
            Call Data_UpDate("Stock_G", "SolRet = 0", "")

            ' Loads Stock_F_G rows except those with CodeInv 4 or whose NoInv equals the fixed
            ' text, in Date, Number, Num order. As with DT1, an unmatched DatabaseType leaves DT2
            ' empty.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> 'نموذج صنع' Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> 'نموذج صنع' Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From Stock_F_G WHERE CodeInv <> 4 And NoInv <> 'نموذج صنع' Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                MyDR.Close()
            End If

            Bar1.Maximum = DT2.Rows.Count
            Number = 0
            For Cnt_E = 0 To DT2.Rows.Count - 1
                ' CodeInv picks the routine: 0, 1, 2, 5, 8, 9 and 10 go through the invoice
                ' routines, 6 through the balance routines, and 7 through Add_Moving_Items. Any
                ' other code only advances the progress bar.
                Select Case Val(DT2.Rows(Cnt_E)("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10
                        ' The Date, Number ordering keeps rows with the same Date and Number
                        ' together, so SumRate restarts when Number changes. For example, Numbers
                        ' 5, 5, 7 give one sum over the two rows of 5, then a fresh sum starting
                        ' at 7.
                        If Number <> Val(DT2.Rows(Cnt_E)("Number").ToString) Then
                            Number = Val(DT2.Rows(Cnt_E)("Number").ToString)
                            SumRate = 0
                        End If
                        ' An empty TypeE marks a plain line. Any other value sends the row to
                        ' Add_Items_Gather instead, which adds nothing to SumRate.
                        If DT2.Rows(Cnt_E)("TypeE").ToString = "" Then
                            ' R spreads SolOther minus SolH over the lines by each line's share of
                            ' Total. Example: G_Total 200, SolOther 30, SolH 10 and Total 1000
                            ' give 200 × 20 / 1000 = 4. With Total 0, R is set to 0 rather than
                            ' dividing.
                            If Val(DT2.Rows(Cnt_E)("Total").ToString) <> 0 Then R = Math.Round((Val(DT2.Rows(Cnt_E)("G_Total").ToString) * (Val(DT2.Rows(Cnt_E)("SolOther").ToString) - Val(DT2.Rows(Cnt_E)("SolH").ToString))) / Val(DT2.Rows(Cnt_E)("Total").ToString), Users_Digits) Else R = 0
                            Call Add_Items_Balance(DT2.Rows(Cnt_E)("NoInv").ToString, DT2.Rows(Cnt_E)("Money").ToString, Val(DT2.Rows(Cnt_E)("SolM").ToString), R, DT2.Rows(Cnt_E)("Send").ToString, DT2.Rows(Cnt_E)("G_Code").ToString, DT2.Rows(Cnt_E)("Stock").ToString, DT2.Rows(Cnt_E)("Mensure").ToString, DT2.Rows(Cnt_E)("Color").ToString, DT2.Rows(Cnt_E)("Type").ToString, Val(DT2.Rows(Cnt_E)("Qty").ToString), Val(DT2.Rows(Cnt_E)("UPrice").ToString), Val(DT2.Rows(Cnt_E)("G_Total").ToString), SolRet, Number, DT2.Rows(Cnt_E)("Date").ToString)
                            ' Only the Stock_G line with the matching Number and Num and an empty
                            ' TypeE receives SolRet, rounded to Users_Digits.
                            Call Data_UpDate("Stock_G", "SolRet = " & Math.Round(SolRet, Users_Digits), " Where [TypeE] = '' And [Number] = " & Number & " And [Num] = " & Val(DT2.Rows(Cnt_E)("Num").ToString))
                            SumRate = Math.Round(SumRate + SolRet, Users_Digits)
                        Else
                            Call Add_Items_Gather(Number, DT2.Rows(Cnt_E)("NoInv").ToString, DT2.Rows(Cnt_E)("Money").ToString, Val(DT2.Rows(Cnt_E)("SolM").ToString), DT2.Rows(Cnt_E)("Send").ToString, Val(DT2.Rows(Cnt_E)("G_NumCode").ToString), DT2.Rows(Cnt_E)("Stock").ToString, DT2.Rows(Cnt_E)("Mensure").ToString, DT2.Rows(Cnt_E)("Color").ToString, DT2.Rows(Cnt_E)("Type").ToString, Val(DT2.Rows(Cnt_E)("Qty").ToString), DT2.Rows(Cnt_E)("Gather").ToString, Val(DT2.Rows(Cnt_E)("UPrice").ToString), False, DT2.Rows(Cnt_E)("Date").ToString, DT2.Rows(Cnt_E)("Serial").ToString)
                        End If
                        ' Runs on every row of the invoice, TypeE rows included, and overwrites
                        ' the Stock_F value each time. After the invoice's last row it therefore
                        ' holds the full SumRate.
                        Call Data_UpDate("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [Number] = " & Number)
                    Case 6
                        If DT2.Rows(Cnt_E)("TypeE").ToString = "" Then
                            ' For CodeInv 6 the divisor is SolNet and SolH is not subtracted.
                            ' Example: G_Total 200, SolOther 30 and SolNet 600 give 200 × 30 / 600
                            ' = 10, while SolNet 0 gives 0. No SumRate is kept in this case.
                            If Val(DT2.Rows(Cnt_E)("SolNet").ToString) <> 0 Then R = Math.Round((Val(DT2.Rows(Cnt_E)("G_Total").ToString) * Val(DT2.Rows(Cnt_E)("SolOther").ToString)) / Val(DT2.Rows(Cnt_E)("SolNet").ToString), Users_Digits) Else R = 0
                            Call Add_Balance_Items(Val(DT2.Rows(Cnt_E)("VAT").ToString), R, DT2.Rows(Cnt_E)("Send").ToString, DT2.Rows(Cnt_E)("G_Code").ToString, DT2.Rows(Cnt_E)("Stock").ToString, DT2.Rows(Cnt_E)("Mensure").ToString, DT2.Rows(Cnt_E)("Color").ToString, DT2.Rows(Cnt_E)("Type").ToString, Val(DT2.Rows(Cnt_E)("Qty").ToString), Val(DT2.Rows(Cnt_E)("UPrice").ToString), Val(DT2.Rows(Cnt_E)("G_Total").ToString), DT2.Rows(Cnt_E)("Money").ToString, DT2.Rows(Cnt_E)("SolM").ToString, DT2.Rows(Cnt_E)("Number").ToString, DT2.Rows(Cnt_E)("Date").ToString)
                        Else
                            Call Add_Gather_Items(Val(DT2.Rows(Cnt_E)("Number").ToString), DT2.Rows(Cnt_E)("Send").ToString, Val(DT2.Rows(Cnt_E)("G_NumCode").ToString), DT2.Rows(Cnt_E)("Stock").ToString, DT2.Rows(Cnt_E)("Mensure").ToString, DT2.Rows(Cnt_E)("Color").ToString, DT2.Rows(Cnt_E)("Type").ToString, Val(DT2.Rows(Cnt_E)("Qty").ToString), DT2.Rows(Cnt_E)("Gather").ToString, Val(DT2.Rows(Cnt_E)("UPrice").ToString), False, DT2.Rows(Cnt_E)("Money").ToString, DT2.Rows(Cnt_E)("SolM").ToString, DT2.Rows(Cnt_E)("Date").ToString)
                        End If
                    Case 7
                        ' A CodeInv 7 document is read as a pair of consecutive rows. The current
                        ' row supplies item, quantity and source Stock; the next row supplies only
                        ' its Stock as the destination. Raising Cnt_E makes the loop's own step
                        ' skip that second row.
                        Call Add_Moving_Items(DT2.Rows(Cnt_E)("Send").ToString, DT2.Rows(Cnt_E)("G_Code").ToString, DT2.Rows(Cnt_E)("Stock").ToString, DT2.Rows(Cnt_E + 1)("Stock").ToString, DT2.Rows(Cnt_E)("Mensure").ToString, DT2.Rows(Cnt_E)("Color").ToString, DT2.Rows(Cnt_E)("Type").ToString, Val(DT2.Rows(Cnt_E)("Qty").ToString))
                        Cnt_E = Cnt_E + 1
                End Select
                Bar1.Value = Cnt_E + 1
                Application.DoEvents()
            Next
            DT2.Clear()
        End If

        ' Rebuilds customer balances from employee journal rows and records, in Emp_C, the
        ' customer balance before and after each row.
        If Check5.Checked Then
            Label1.Text = "Arrangement Employees && Daily Working Balance ..."
            ' Only ACC_B rows with Allow equal to 1 are reset to FRased, while the before and
            ' after columns are zeroed on every Emp_C row.
            Call Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", " Where [Allow] = 1")
            Call Data_UpDate("Emp_C", "[Rased1] = 0, [Rased2] = 0", "")

            ' Uses the same provider choice as the other passes, limited to posted rows with Code
            ' above 10.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' And [Code] > 10 Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT3.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' And [Code] > 10 Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT3.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From ACC_D_E WHERE SSend = 'مرحل' And Code > 10 Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT3.Load(MyDR)
                MyDR.Close()
            End If


            Bar1.Maximum = DT3.Rows.Count
            For Cnt_F = 0 To DT3.Rows.Count - 1
                ' The customer's Rased is read with a fresh query before the row is applied and
                ' again after it, so Rased1 and Rased2 bracket this row's effect. If no ACC_B row
                ' matches, the variable keeps its value from an earlier row.
                If Val(DT3.Rows(Cnt_F)("NCustomer").ToString) <> 0 Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(DT3.Rows(Cnt_F)("CCode").ToString, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then Rased1 = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                    DS.Clear()
                End If
                ' Only the customer side is replayed in this pass: debit rows pass True and credit
                ' rows pass False to Make_HR_A. Rows without NCustomer change nothing.
                If Val(DT3.Rows(Cnt_F)("E_Maden").ToString) <> 0 Then
                    If Val(DT3.Rows(Cnt_F)("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT3.Rows(Cnt_F)("E_Maden").ToString), Val(DT3.Rows(Cnt_F)("E_SolM").ToString), DT3.Rows(Cnt_F)("E_Money").ToString, True, DT3.Rows(Cnt_F)("CCode").ToString, DT3.Rows(Cnt_F)("Number").ToString, DT3.Rows(Cnt_F)("Date").ToString)
                Else
                    If Val(DT3.Rows(Cnt_F)("E_Daen").ToString) <> 0 Then
                        If Val(DT3.Rows(Cnt_F)("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT3.Rows(Cnt_F)("E_Daen").ToString), Val(DT3.Rows(Cnt_F)("E_SolM").ToString), DT3.Rows(Cnt_F)("E_Money").ToString, False, DT3.Rows(Cnt_F)("CCode").ToString, DT3.Rows(Cnt_F)("Number").ToString, DT3.Rows(Cnt_F)("Date").ToString)
                    End If
                End If
                If Val(DT3.Rows(Cnt_F)("NCustomer").ToString) <> 0 Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(DT3.Rows(Cnt_F)("CCode").ToString, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then Rased2 = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                    DS.Clear()
                    ' Code 11 rows store both values, Code 12 rows store only the after value, and
                    ' other codes above 10 store nothing. For example, reads of 500 before and 300
                    ' after on a Code 11 row write Rased1 = 500 and Rased2 = 300 to the Emp_C row
                    ' whose Number equals NumInv and whose NCustomer matches.
                    If Val(DT3.Rows(Cnt_F)("Code").ToString) = 11 Then
                        Call Data_UpDate("Emp_C", "[Rased1] = " & Rased1 & ", [Rased2] = " & Rased2, " Where [Number] = " & DT3.Rows(Cnt_F)("NumInv").ToString & " And [NCustomer] = " & DT3.Rows(Cnt_F)("NCustomer").ToString)
                    ElseIf Val(DT3.Rows(Cnt_F)("Code").ToString) = 12 Then
                        Call Data_UpDate("Emp_C", "[Rased2] = " & Rased2, " Where [Number] = " & DT3.Rows(Cnt_F)("NumInv").ToString & " And [NCustomer] = " & DT3.Rows(Cnt_F)("NCustomer").ToString)
                    End If
                End If
                Bar1.Value = Cnt_F + 1
                Application.DoEvents()
            Next
            DT3.Clear()
        End If

        Me.Cursor = Cursors.Default

        Call Close_Net()

        Check5.Enabled = True
        Check1.Enabled = True
        Check2.Enabled = True
        Check3.Enabled = True
        Check4.Enabled = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        ' Reached only when every selected pass has finished, so the form closes only after a
        ' complete run.
        Me.Close()
        Exit Sub

ErrHandler:
        Me.Cursor = Cursors.Default
        ' All four containers are cleared so that rows loaded by the failed pass do not remain
        ' when CmdOk is clicked again.
        DS.Clear()
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()

        Call Close_Net()

        Check5.Enabled = True
        Check1.Enabled = True
        Check2.Enabled = True
        Check3.Enabled = True
        Check4.Enabled = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True

        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Closes the form without running any pass.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts the progress bar empty each time the form loads.
    ''' </summary>
    Private Sub FrmStrE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Bar1.Value = 0
    End Sub
End Class
