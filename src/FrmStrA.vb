' Rebuilds derived data across the account, customer, stock and staff tables in up to five
' independent passes. CmdOk_Click runs a pass only when its checkbox (Check1 to Check5) is ticked,
' always in the order 1 to 5. Passes 1 and 2 copy each master row's Number, and for items also its
' descriptive fields, into every table that refers to that row's Code. Passes 3 to 5 reset stored
' balances and then replay stored rows in Date, Number, Num order through shared helpers. The
' form-level DataSet and DataTables carry each pass's rows and are emptied before the next pass.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmStrA
    ''' <summary>
    ''' Shared by passes 1, 2, 3 and 5 and by the per-row balance lookups in pass 5. Each use
    ''' empties it afterwards so the next Read_To_DataSet call starts from no rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the journal rows that pass 3 replays; DT2 and DT3 play the same role for passes 4 and
    ''' 5.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    ''' <summary>
    ''' Current invoice Number in pass 4. When it changes from one row to the next, SumRate starts
    ''' again from zero.
    ''' </summary>
    Dim Number As Integer = 0
    ''' <summary>
    ''' Pass 5 reads the customer's ACC_B Rased into this field before a row's Make_HR_A call, and
    ''' into Rased2 after it.
    ''' </summary>
    Dim Rased1 As Double
    Dim Rased2 As Double
    ''' <summary>
    ''' Per-row share of an invoice's extra amount in pass 4. It is recomputed for each item row
    ''' before being passed on.
    ''' </summary>
    Dim R As Double
    ''' <summary>
    ''' Running total of SolRet over the rows of one invoice Number. It is rounded to Users_Digits
    ''' after each addition.
    ''' </summary>
    Dim SumRate As Double
    Dim SolRet As Double
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Any runtime error jumps to ErrHandler. A failed update or read stops the later steps;
        ' the controls are re-enabled and the error is shown without closing the form.
        On Error GoTo ErrHandler
        ' All controls stay disabled for the whole run because DoEvents lets clicks through.
        ' Without this, a second click on OK could start another run while the first one is still
        ' going.
        Me.Cursor = Cursors.WaitCursor

        Call Open_Net()
        Check5.Enabled = False
        CmdOk.Enabled = False
        CmdCancel.Enabled = False
        Check1.Enabled = False
        Check2.Enabled = False
        Check3.Enabled = False
        Check4.Enabled = False

        Dim I As Integer
        Dim QCode As String

        ' Pass 1 takes every ACC_A row and writes its Number into each referencing column whose
        ' code matches that row's Code. It then does the same with ACC_B numbers for the customer
        ' columns.
        If Check1.Checked = True Then
            Label1.Text = "ترتيب أرقام الحسابات والزبائن ..."

            Call Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
            Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
            For I = 0 To DS.Tables("ACC_A").Rows.Count - 1
                tCode = DS.Tables("ACC_A").Rows(I).Item("Code").ToString
                T_NumRec = DS.Tables("ACC_A").Rows(I).Item("Number").ToString
                ' Each single quote is doubled so that a code containing an apostrophe still forms
                ' a valid SQL string literal. For example, a code of A'1 becomes 'A''1' inside the
                ' Where clause.
                QCode = CStr(tCode).Replace("'", "''")

                Call Data_UpDate("ACC_D", "[NumCodeD] = " & T_NumRec, " Where [CodeD] = '" & QCode & "'")
                Call Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & QCode & "'")
                  Call Data_UpDate("Emp_B", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & QCode & "'")
                Call Data_UpDate("Emp_B", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & QCode & "'")
                Call Data_UpDate("Emp_B", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & QCode & "'")

                ' Constants has fourteen Code/NumCode column pairs. Each pair is updated on its
                ' own, so one account can fill several slots at once.
                Call Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & QCode & "'")
                  Call Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & QCode & "'")
                Call Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & QCode & "'")

                Call Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & QCode & "'")
                Call Data_UpDate("Stock_L", "[NumCode] = " & T_NumRec, " Where [Code] = '" & QCode & "'")

                ' The bar's Maximum equals the row count, so I + 1 reaches exactly Maximum on the
                ' last row.
                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            Call Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
            Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                tCode = DS.Tables("ACC_B").Rows(I).Item("Code").ToString
                T_NumRec = DS.Tables("ACC_B").Rows(I).Item("Number").ToString
                QCode = CStr(tCode).Replace("'", "''")

                Call Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")
                Call Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")
                Call Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")
                Call Data_UpDate("Stock_L", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")
                Call Data_UpDate("Emp_A", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")
                Call Data_UpDate("Emp_C", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & QCode & "'")

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            ' Empties the ACC_A and ACC_B rows before pass 2 reads Stock_A into the same DataSet.
            DS.Clear()
        End If

        If Check2.Checked = True Then
            Label1.Text = "ترتيب أرقام المواد والمجموعات ..."

            Call Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
            Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                tCode = DS.Tables("Stock_A").Rows(I).Item("Code").ToString
                T_NumRec = DS.Tables("Stock_A").Rows(I).Item("Number").ToString
                QCode = CStr(tCode).Replace("'", "''")

                ' A Stock_A row refers to another Stock_A row through CodeG. That referring row's
                ' NumG receives the Number of the item whose Code matches.
                Call Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & QCode & "'")

                ' Users_Check(9) decides whether Type1 is also copied into the Type column. The
                ' other fields are copied the same way on both branches.
                If Users_Check(9) = True Then
                    ' Only Stock_C rows whose NumCode is already nonzero are updated, and Stock_G
                    ' rows with SGroup '*' are left as they are.
                    Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & (DS.Tables("Stock_A").Rows(I).Item("NameA").ToString.Replace("'", "''")) & "', [Mensure] = '" & (DS.Tables("Stock_A").Rows(I).Item("Mensure").ToString.Replace("'", "''")) & "', [Type] = '" & DS.Tables("Stock_A").Rows(I).Item("Type1").ToString.Replace("'", "''") & "'", " Where [Code] = '" & QCode & "' And [NumCode] <> 0")
                    Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & (DS.Tables("Stock_A").Rows(I).Item("SGroup").ToString.Replace("'", "''")) & "', [Name] = '" & (DS.Tables("Stock_A").Rows(I).Item("NameA").ToString.Replace("'", "''")) & "', [Mensure] = '" & (DS.Tables("Stock_A").Rows(I).Item("Mensure").ToString.Replace("'", "''")) & "', [Type] = '" & DS.Tables("Stock_A").Rows(I).Item("Type1").ToString.Replace("'", "''") & "'", " Where [Code] = '" & QCode & "' And [SGroup] <> '*'")
                Else
                    Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & (DS.Tables("Stock_A").Rows(I).Item("NameA").ToString.Replace("'", "''")) & "', [Mensure] = '" & (DS.Tables("Stock_A").Rows(I).Item("Mensure").ToString.Replace("'", "''")) & "'", " Where [Code] = '" & QCode & "' And [NumCode] <> 0")
                    Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & (DS.Tables("Stock_A").Rows(I).Item("SGroup").ToString.Replace("'", "''")) & "', [Name] = '" & (DS.Tables("Stock_A").Rows(I).Item("NameA").ToString.Replace("'", "''")) & "', [Mensure] = '" & (DS.Tables("Stock_A").Rows(I).Item("Mensure").ToString.Replace("'", "''")) & "'", " Where [Code] = '" & QCode & "' And [SGroup] <> '*'")
                End If

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            DS.Clear()
        End If

        If Check3.Checked = True Then
            Label1.Text = "ترتيب أرصدة الحسابات والزبائن ..."

            'Delete in Invoice Selling
            Call Data_UpDate("Stock_F", "[SolPay] = 0", "")
            Call Data_UpDate("Stock_F", "[Payment] = [SolD], [SolPay] = [SolD]", " Where [CodeInv] >= 8 And [PayE] = 'Cash'")
            Call Data_UpDate("Stock_F", "[Payment] = 0, [SolPay] = [SolD]", " Where [CodeInv] >= 8 And [PayE] = 'Credit'")

            Call Data_UpDate("Stock_L", "[SolD] = 0", "")

            ' ACC_A balances go to zero, while ACC_B balances restart from FRased. The replay
            ' below then builds on these starting values.
            Call Data_UpDate("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")
            Call Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")

            ' The Debit or Credit label is decided here from the FRased value just copied into
            ' Rased, before any movement is replayed. Rows whose Rased is zero are not selected,
            ' so they keep the empty label.
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Rased] <> 0", "ACC_B", DS)
            Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                ' A positive Rased gets the Debit pair of labels and a negative one gets the
                ' Credit pair. For example, Rased 250 is labelled Debit and Rased -80 is labelled
                ' Credit.
                If DS.Tables("ACC_B").Rows(I).Item("Rased").ToString > 0 Then
                    Call Data_UpDate("ACC_B", "[SRased] = 'مدين', [SRasedE] = 'Debit'", " Where [Number] = " & DS.Tables("ACC_B").Rows(I).Item("Number").ToString)

                ElseIf DS.Tables("ACC_B").Rows(I).Item("Rased").ToString < 0 Then
                    Call Data_UpDate("ACC_B", "[SRased] = 'دائن', [SRasedE] = 'Credit'", " Where [Number] = " & DS.Tables("ACC_B").Rows(I).Item("Number").ToString)

                End If

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            DS.Clear()

            ' The same query is sent through whichever provider DatabaseType selects. The MySQL
            ' text leaves out the square brackets that only SQL Server and Access use for quoting
            ' names. The rows are loaded into DT1 and the reader is closed before the replay
            ' starts.
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Only rows whose SSend equals the fixed status value are replayed. Ordering by
                ' Date, Number, Num replays them in date order.
                GSQLCmd = New SqlCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader()
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From ACC_D_E WHERE SSend = 'مرحل' Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT1.Load(MyDR)
                MyDR.Close()

            End If

            Bar1.Maximum = DT1.Rows.Count
            For I = 0 To DT1.Rows.Count - 1
                ' A row with a nonzero E_Maden takes the True side; otherwise a nonzero E_Daen
                ' takes the False side. A row where both are zero is skipped.
                If Val(DT1.Rows(I).Item("E_Maden").ToString) <> 0 Then
                    ' E_Code receives the amount with True, and the counter account CodeD receives
                    ' it with False, but only when NumCodeD is nonzero. For example, E_Maden 100
                    ' on account A against B gives Make_HR(100, ..., True, A) and Make_HR(100,
                    ' ..., False, B).
                    Call Make_HR(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("E_Code").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)
                    If Val(DT1.Rows(I).Item("NumCodeD").ToString) <> 0 Then
                        Call Make_HR(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("CodeD").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)
                    End If

                    If Val(DT1.Rows(I).Item("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("CCode").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)

                    ' Ins_To_Pay gets False on the Maden branch and True on the Daen branch, the
                    ' opposite of the flag Make_HR receives for E_Code.
                    If Val(DT1.Rows(I).Item("NumDoc").ToString) <> 0 Then Call Ins_To_Pay(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("Type").ToString), Val(DT1.Rows(I).Item("NumDoc").ToString), False, Val(DT1.Rows(I).Item("E_SolM").ToString), Val(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("E_Date").ToString, DT1.Rows(I).Item("E_Code").ToString, DT1.Rows(I).Item("Name").ToString, Val(DT1.Rows(I).Item("NumCode").ToString))
                Else
                    If Val(DT1.Rows(I).Item("E_Daen").ToString) <> 0 Then
                        ' The Daen branch mirrors the Maden branch, with every Make_HR and
                        ' Make_HR_A flag reversed: E_Code gets False and CodeD gets True.
                        Call Make_HR(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("E_Code").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)
                        If Val(DT1.Rows(I).Item("NumCodeD").ToString) <> 0 Then
                            Call Make_HR(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("CodeD").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)
                        End If

                        If Val(DT1.Rows(I).Item("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("CCode").ToString, CInt(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("Date").ToString)

                        If Val(DT1.Rows(I).Item("NumDoc").ToString) <> 0 Then Call Ins_To_Pay(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("Type").ToString), Val(DT1.Rows(I).Item("NumDoc").ToString), True, Val(DT1.Rows(I).Item("E_SolM").ToString), Val(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("E_Date").ToString, DT1.Rows(I).Item("E_Code").ToString, DT1.Rows(I).Item("Name").ToString, Val(DT1.Rows(I).Item("NumCode").ToString))
                    End If
                End If

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            DT1.Clear()
        End If

        If Check4.Checked = True Then
            Label1.Text = "ترتيب أرصدة المواد والفواتير ..."

            ' This must run before the next line zeroes Rased1 and Rased2. Its filter uses those
            ' columns, so after the reset it would match no rows.
            Call Data_UpDate("Stock_A", "[Pur01] = 0, [Pur02] = 0, [Pur03] = 0, [Pur04] = 0, [Pur05] = 0, [Pur11] = 0, [Pur12] = 0, [Pur13] = 0, [Pur14] = 0, [Pur15] = 0, [LSale1] = 0, [OSale1] = 0, [WSale1] = 0, [ASale1] = 0, [LSale2] = 0, [OSale2] = 0, [WSale2] = 0, [ASale2] = 0", " Where Rased1 <> 0 Or Rased2 <> 0")
            Call Data_UpDate("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0, SolRet = 0", "")

            ' Stock_B is emptied so that the replay below can rebuild its contents.
            Call Data_Delete("Stock_B", "")

            Call Data_UpDate("Stock_F", "SolRet = 0", "")
            Call Data_UpDate("Stock_G", "SolRet = 0", "")

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Type 4 rows and rows whose NoInv equals the fixed text value are left out of the
                ' replay.
                GSQLCmd = New SqlCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> 'نموذج صنع' Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader()
                DT2.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> 'نموذج صنع' Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT2.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From Stock_F_G WHERE CodeInv <> 4 And NoInv <> 'نموذج صنع' Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT2.Load(MyDR)
                MyDR.Close()
            End If

            Bar1.Maximum = DT2.Rows.Count
            Number = 0
            For I = 0 To DT2.Rows.Count - 1
                ' Only the listed CodeInv values do any work. Other values just advance the
                ' progress bar.
                Select Case Val(DT2.Rows(I).Item("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10
                        ' Rows arrive ordered by Date, Number, Num, so rows of one invoice that
                        ' share a date come one after another. For example, Numbers 5, 5, 7 add
                        ' two rows into SumRate and then restart it at 7.
                        If Number <> Val(DT2.Rows(I).Item("Number").ToString) Then
                            Number = Val(DT2.Rows(I).Item("Number").ToString)
                            SumRate = 0
                        End If

                        If DT2.Rows(I).Item("TypeE").ToString = "" Then
                            ' A Total of zero would make the division fail, so R falls back to 0.
                            If Val(DT2.Rows(I).Item("Total").ToString) <> 0 Then
                                ' This item's share of the invoice's (SolOther - SolH), weighted
                                ' by G_Total over Total. For example, G_Total 200, SolOther 30,
                                ' SolH 10 and Total 1000 give 200 × 20 / 1000 = 4.
                                R = Val(DT2.Rows(I).Item("G_Total").ToString) * (Val(DT2.Rows(I).Item("SolOther").ToString) - Val(DT2.Rows(I).Item("SolH").ToString)) / Val(DT2.Rows(I).Item("Total").ToString)
                                R = System.Math.Round(R, Users_Digits)
                            Else
                                R = 0
                            End If

                            Call Add_Items_Balance(DT2.Rows(I).Item("NoInv").ToString, DT2.Rows(I).Item("Money").ToString, Val(DT2.Rows(I).Item("SolM").ToString), R, DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), Val(DT2.Rows(I).Item("UPrice").ToString), Val(DT2.Rows(I).Item("G_Total").ToString), SolRet, Number, DT2.Rows(I).Item("Date").ToString)
                            ' Writes SolRet, as it stands after Add_Items_Balance returns, into
                            ' the matching Stock_G row, then adds it into the invoice's running
                            ' SumRate.
                            Call Data_UpDate("Stock_G", "SolRet = " & System.Math.Round(SolRet, Users_Digits), " Where [TypeE] = '' And [Number] = " & Number & " And [Num] = " & Val(DT2.Rows(I).Item("Num").ToString))
                            SumRate = System.Math.Round(SumRate + SolRet, Users_Digits)
                        Else
                            ' Rows with a nonempty TypeE go through Add_Items_Gather instead. They
                            ' add nothing to SumRate.
                            Call Add_Items_Gather(Number, DT2.Rows(I).Item("NoInv").ToString, DT2.Rows(I).Item("Money").ToString, Val(DT2.Rows(I).Item("SolM").ToString), DT2.Rows(I).Item("Send").ToString, Val(DT2.Rows(I).Item("G_NumCode").ToString), DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), DT2.Rows(I).Item("Gather").ToString, Val(DT2.Rows(I).Item("UPrice").ToString), False, DT2.Rows(I).Item("Date").ToString, DT2.Rows(I).Item("Serial").ToString)
                        End If

                        ' This runs after every row of the invoice, so the last row of a Number
                        ' leaves Stock_F holding the full SumRate for that invoice.
                        Call Data_UpDate("Stock_F", "SolRet = " & System.Math.Round(SumRate, Users_Digits), " Where [Number] = " & Number)
                    Case 6
                        If DT2.Rows(I).Item("TypeE").ToString = "" Then
                            If Val(DT2.Rows(I).Item("SolNet").ToString) <> 0 Then
                                ' For type 6, the weight is SolNet and SolH is not subtracted. For
                                ' example, G_Total 200, SolOther 30 and SolNet 600 give R = 10.
                                R = Val(DT2.Rows(I).Item("G_Total").ToString) * Val(DT2.Rows(I).Item("SolOther").ToString) / Val(DT2.Rows(I).Item("SolNet").ToString)
                                R = System.Math.Round(R, Users_Digits)
                            Else
                                R = 0
                            End If

                            Call Add_Balance_Items(Val(DT2.Rows(I).Item("VAT").ToString), R, DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), Val(DT2.Rows(I).Item("UPrice").ToString), Val(DT2.Rows(I).Item("G_Total").ToString), DT2.Rows(I).Item("Money").ToString, CDbl(DT2.Rows(I).Item("SolM").ToString), CInt(DT2.Rows(I).Item("Number").ToString), DT2.Rows(I).Item("Date").ToString)
                        Else
                            Call Add_Gather_Items(Val(DT2.Rows(I).Item("Number").ToString), DT2.Rows(I).Item("Send").ToString, Val(DT2.Rows(I).Item("G_NumCode").ToString), DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), DT2.Rows(I).Item("Gather").ToString, Val(DT2.Rows(I).Item("UPrice").ToString), False, DT2.Rows(I).Item("Money").ToString, CDbl(DT2.Rows(I).Item("SolM").ToString), DT2.Rows(I).Item("Date").ToString)
                        End If
                    Case 7
                        Call Add_Moving_Items(DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I + 1).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString))
                        I = I + 1
                End Select

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            DT2.Clear()
        End If

        If Check5.Checked = True Then
            Label1.Text = "ترتيب أرصدة الموظفين والدوام ..."

            ' Only ACC_B rows with Allow = 1 restart from FRased. Emp_C's stored Rased1 and Rased2
            ' are cleared before the replay.
            Call Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", " Where [Allow] = 1")
            Call Data_UpDate("Emp_C", "[Rased1] = 0, [Rased2] = 0", "")

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Only rows whose Code is above 10 are replayed here, and only through Make_HR_A.
                GSQLCmd = New SqlCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' And [Code] > 10 Order By [Date], [Number], [Num]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader()
                DT3.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT * From ACC_D_E WHERE [SSend] = 'مرحل' And [Code] > 10 Order By [Date], [Number], [Num]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT3.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT * From ACC_D_E WHERE SSend = 'مرحل' And Code > 10 Order By Date, Number, Num", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT3.Load(MyDR)
                MyDR.Close()

            End If

            Bar1.Maximum = DT3.Rows.Count
            For I = 0 To DT3.Rows.Count - 1
                If Val(DT3.Rows(I).Item("NCustomer").ToString) <> 0 Then
                    ' Reads the customer's balance before this row is applied, so Rased1 holds the
                    ' value from before the movement.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & DT3.Rows(I).Item("CCode").ToString.Replace("'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then Rased1 = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
                    DS.Clear()
                End If

                If Val(DT3.Rows(I).Item("E_Maden").ToString) <> 0 Then
                    If Val(DT3.Rows(I).Item("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT3.Rows(I).Item("E_Maden").ToString), Val(DT3.Rows(I).Item("E_SolM").ToString), DT3.Rows(I).Item("E_Money").ToString, True, DT3.Rows(I).Item("CCode").ToString, CInt(DT3.Rows(I).Item("Number").ToString), DT3.Rows(I).Item("Date").ToString)
                Else
                    If Val(DT3.Rows(I).Item("E_Daen").ToString) <> 0 Then
                        If Val(DT3.Rows(I).Item("NCustomer").ToString) <> 0 Then Call Make_HR_A(Val(DT3.Rows(I).Item("E_Daen").ToString), Val(DT3.Rows(I).Item("E_SolM").ToString), DT3.Rows(I).Item("E_Money").ToString, False, DT3.Rows(I).Item("CCode").ToString, CInt(DT3.Rows(I).Item("Number").ToString), DT3.Rows(I).Item("Date").ToString)
                    End If
                End If

                If Val(DT3.Rows(I).Item("NCustomer").ToString) <> 0 Then
                    ' Reads the same customer's balance again after Make_HR_A, giving the balance
                    ' once this movement is included.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & DT3.Rows(I).Item("CCode").ToString.Replace("'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then Rased2 = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
                    DS.Clear()

                    ' Code 11 stores both the before and after balances on the Emp_C row that
                    ' matches NumInv and NCustomer. Code 12 stores only the after balance.
                    If Val(DT3.Rows(I).Item("Code").ToString) = 11 Then
                        Call Data_UpDate("Emp_C", "[Rased1] = " & Rased1 & ", [Rased2] = " & Rased2, " Where [Number] = " & DT3.Rows(I).Item("NumInv").ToString & " And [NCustomer] = " & DT3.Rows(I).Item("NCustomer").ToString)
                    ElseIf Val(DT3.Rows(I).Item("Code").ToString) = 12 Then
                        Call Data_UpDate("Emp_C", "[Rased2] = " & Rased2, " Where [Number] = " & DT3.Rows(I).Item("NumInv").ToString & " And [NCustomer] = " & DT3.Rows(I).Item("NCustomer").ToString)
                    End If
                 End If

                Bar1.Value = I + 1
                System.Windows.Forms.Application.DoEvents()
            Next

            DT3.Clear()
        End If

        ' Reached only when every selected pass has finished. Close_Net is called here and also on
        ' the error path.
        Me.Cursor = Cursors.Default

        Call Close_Net()

        Check5.Enabled = True
        Check1.Enabled = True
        Check2.Enabled = True
        Check3.Enabled = True
        Check4.Enabled = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True

        ' A completed run closes the form. A failed run leaves it open, so the user can correct
        ' the problem and try again.
        Me.Close()
        Exit Sub

ErrHandler:
        Me.Cursor = Cursors.Default
        ' All tables are emptied so that a retry does not load rows on top of rows left from the
        ' failed pass.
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

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Cancel can only close the form while no run is in progress, because CmdOk_Click disables
        ' it for the whole run.
        Me.Close()
    End Sub

    Private Sub FrmStrA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each open of the form starts with an empty progress bar.
        Bar1.Value = 0
    End Sub
End Class
