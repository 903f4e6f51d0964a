Imports Microsoft.VisualBasic.Compatibility
Public Class FrmAAE7
    ''' <summary>
    ''' DS, DT1 and DT2 live as long as the form and are reused on every OK; each fill is emptied
    ''' after use.
    ''' </summary>
    Dim DS As New DataSet, DT1 As New DataTable, DT2 As New DataTable
    ''' <summary>
    ''' Rased is the running balance in the selected currency, positive meaning debit. FRased is the
    ''' customer's opening balance, and R1 is the last conversion factor.
    ''' </summary>
    Dim S3, S4, S5, S6, S7 As String, FRased, Rased, R1 As Double

    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' CN counts the rows written, and LastInv holds the Number of the last invoice handled. IsView
    ''' and IsInvoice are set before each Add_To_Ti call and copied into the row.
    ''' </summary>
    Dim NumCode, CN, LastInv As Integer, IsView, IsLast, IsInvoice As Boolean
    Dim InMoveAC As Boolean
    ''' <summary>The first error MoveAC met while building the statement, or "".</summary>
    Dim Move_Err As String = ""

    ''' <summary>
    ''' Writes statement rows into TDataRc. Sam 0 writes the opening balance, Sam 1 the ledger entry
    ''' in DT2 row X, and Sam 2 and 3 the lines of that entry's invoice. Sam 1 and Sam 3 move the
    ''' running balance Rased. Every row takes the next CN as its Number.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' A failing field assignment is skipped; the rest of the row is still written and Update
        ' still runs.
        On Error Resume Next
        Dim J As Integer
        With TDataRc
            If Sam = 0 Then
                '--------------------  ’›Ì— «Ê· Õ—ﬂ… ›Ì «·Ã œÊ·
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""
                .Fields("NoInv").Value = ""
                .Fields("Code").Value = 20
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                ' The opening amount goes on the debit or credit side by its sign, and the same
                ' absolute value fills Rased.
                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Maden").Value = System.Math.Round(Rased, Users_Digits)
                    .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Daen").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                    .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                .Fields("NoteA").Value = "Open Balance"
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("NumCodeA").Value = 0
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SSend").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 0
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = 0
                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False
                .Update()
                '--------------------  ’›Ì— —ÞÃ· »—Ì «Ê· Õ—ﬂ… 
                Me.Text = "Customer Statement ..." & CN
                '-------------------------------------------------------------
            ElseIf Sam = 1 Then
                '------------------  ’›Ì— Õ—ﬂ… «·ÌÊ„Ì…
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                ' When NumInv is 0, the entry's own Number is stored instead.
                If DT2.Rows(X).Item("NumInv").ToString = 0 Then
                    .Fields("NumInv").Value = DT2.Rows(X).Item("Number").ToString
                Else
                    .Fields("NumInv").Value = DT2.Rows(X).Item("NumInv").ToString
                End If
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                .Fields("Code").Value = DT2.Rows(X).Item("Code").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString

                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + DT2.Rows(X).Item("E_Maden").ToString - DT2.Rows(X).Item("E_Daen").ToString
                    .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' R1 turns an amount in the entry's currency into the selected one.
                    ' Users_Check(33) decides the direction: on gives entry rate / selected rate,
                    ' off gives the inverse. Example with entry rate 3.75 and selected rate 1: an
                    ' amount of 100 becomes 375 when on and 26.67 when off.
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X).Item("E_SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X).Item("E_SolM").ToString)
                    End If
                    Rased = Rased + (DT2.Rows(X).Item("E_Maden").ToString - DT2.Rows(X).Item("E_Daen").ToString) * R1
                    ' With "Different" selected, rows of other currencies keep their own amount,
                    ' currency and rate. Rased is still moved by the converted amount, using the
                    ' rate in SolM, which is 1 when "Different" is picked.
                    If SMoney.Text = "Different" Then
                        .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                        .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                    Else
                        ' Shown amounts are rounded to Users_Digits, while Rased keeps the
                        ' unrounded product. A long run of conversions therefore adds no rounding
                        ' drift to the balance, but a shown row can differ from the balance change
                        ' by rounding.
                        .Fields("Maden").Value = System.Math.Round(DT2.Rows(X).Item("E_Maden").ToString * R1, Users_Digits)
                        .Fields("Daen").Value = System.Math.Round(DT2.Rows(X).Item("E_Daen").ToString * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                '-----------------------------------------------------------------------------
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                ' Rased is stored as an absolute value, with SRased saying Debit or Credit. A zero
                ' balance leaves 0 and an empty SRased.
                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                '----------------------------------------------------------------------------------
                If IsView Then
                    ' Only the first row of a voucher (IsView) shows the voucher Note, falling
                    ' back to E_Note when that is empty.
                    If DT2.Rows(X).Item("Note").ToString = "" Then
                        .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                    Else
                        .Fields("NoteA").Value = DT2.Rows(X).Item("Note").ToString
                    End If
                Else
                    .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                End If
                .Fields("NumCodeA").Value = DT2.Rows(X).Item("NumCode").ToString
                .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SSend").Value = DT2.Rows(X).Item("SSendE").ToString
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = IsInvoice
                '--------------------------------------------------------------
                .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                .Fields("SNumInv").Value = ""
                .Update()
                '--------------------  ’›Ì— —ÞÃ· »—Ì «Ê· Õ—ﬂ… ›Ì «·Ã œÊ·
                Me.Text = "Customer Statement ..." & CN
                '-------------------------------------------------------------
            ElseIf (Sam = 2) Or (Sam = 3) Then
                '-------------------------- ÕœÌœ «·Ã œÊ· 
                If (DT2.Rows(X).Item("Code").ToString <= 8) Or (DT2.Rows(X).Item("Code").ToString = 10) Then
                    S6 = "Stock_G"
                    S7 = " And TypeE = ''"
                ElseIf DT2.Rows(X).Item("Code").ToString = 9 Then
                    S6 = "Stock_M"
                    S7 = ""
                End If
                '------------------------------------
                Dim NInv As String = DT2.Rows(X).Item("NumInv").ToString
                If DT2.Rows(X).Item("NumInv").ToString = 0 Then NInv = DT2.Rows(X).Item("Number").ToString
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & NInv _
                           & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & NInv _
                           & S7 & " Order By [Num]", S6, DS)
                End If
                S4 = "Total"
                S5 = "UPrice"
                '------------------------------------------------
                For J = 0 To DS.Tables(S6).Rows.Count - 1
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    If IsLast Then
                        .Fields("NumInv").Value = 0
                    Else
                        If DT2.Rows(X).Item("NumInv").ToString = 0 Then
                            .Fields("NumInv").Value = DT2.Rows(X).Item("Number").ToString
                        Else
                            .Fields("NumInv").Value = DT2.Rows(X).Item("NumInv").ToString
                        End If
                    End If
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                    .Fields("Code").Value = DT2.Rows(X).Item("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString
                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        ' Sam 2 lines are detail only. They carry zero debit and credit, leave
                        ' Rased unchanged, and keep Rased at 0 because the balance columns below
                        ' are filled only for Sam 3. Sam 3 puts each line Total on the entry's
                        ' side: debit when the entry's E_Maden is positive, otherwise credit.
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If DT2.Rows(X).Item("E_Maden").ToString > 0 Then
                                .Fields("Daen").Value = 0
                                Rased = Rased + Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                                .Fields("Maden").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                            Else
                                .Fields("Maden").Value = 0
                                Rased = Rased - Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                                .Fields("Daen").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                            End If
                        End If
                        '-----------------------------------------------------
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(J).Item(S5).ToString)
                        .Fields("Total").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT2.Rows(X).Item("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT2.Rows(X).Item("E_SolM").ToString)
                        End If
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If DT2.Rows(X).Item("E_Maden").ToString > 0 Then
                                Rased = Rased + Val(DS.Tables(S6).Rows(J).Item(S4).ToString) * R1
                                If SMoney.Text = "Different" Then
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                                Else
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = System.Math.Round(Val(DS.Tables(S6).Rows(J).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            Else
                                Rased = Rased - Val(DS.Tables(S6).Rows(J).Item(S4).ToString) * R1
                                If SMoney.Text = "Different" Then
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                                Else
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = System.Math.Round(Val(DS.Tables(S6).Rows(J).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                        End If
                        If SMoney.Text = "Different" Then
                            .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                            .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                            .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                            .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(J).Item(S5).ToString)
                            .Fields("Total").Value = Val(DS.Tables(S6).Rows(J).Item(S4).ToString)
                        Else
                            .Fields("Money").Value = SMoney.Text
                            .Fields("RMoney").Value = RMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                            .Fields("UPrice").Value = System.Math.Round(Val(DS.Tables(S6).Rows(J).Item(S5).ToString) * R1, Users_Digits)
                            .Fields("Total").Value = System.Math.Round(Val(DS.Tables(S6).Rows(J).Item(S4).ToString) * R1, Users_Digits)
                        End If
                    End If

                    '-----------------------------------------------------------------------------
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Sam = 3 Then
                        If Rased > 0 Then
                            .Fields("SRased").Value = "Debit"
                            .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                        End If
                        If Rased < 0 Then
                            .Fields("SRased").Value = "Credit"
                            .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                        End If
                    End If
                    .Fields("CCode").Value = SCode.Text
                    .Fields("Customer").Value = SName.Text
                    .Fields("NCustomer").Value = NumCode
                    '----------------------------------------------------------------------------------
                    .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                    .Fields("NumCodeA").Value = DT2.Rows(X).Item("NumCode").ToString
                    .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                    .Fields("Detail").Value = True
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("SSend").Value = DT2.Rows(X).Item("SSendE").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = 0
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = False
                    '--------------------------------------------------------------
                    If .Fields("Code").Value <= 8 Or .Fields("Code").Value = 10 Then
                        .Fields("Stock").Value = DS.Tables(S6).Rows(J).Item("Stock").ToString
                        .Fields("SGroup").Value = DS.Tables(S6).Rows(J).Item("SGroup").ToString
                        .Fields("NumCodeI").Value = DS.Tables(S6).Rows(J).Item("NumCode").ToString
                        .Fields("CodeI").Value = DS.Tables(S6).Rows(J).Item("Code").ToString
                        .Fields("Type").Value = DS.Tables(S6).Rows(J).Item("Type").ToString
                        .Fields("Serial").Value = DS.Tables(S6).Rows(J).Item("Serial").ToString
                        .Fields("Mensure").Value = DS.Tables(S6).Rows(J).Item("Mensure").ToString
                        .Fields("Color").Value = DS.Tables(S6).Rows(J).Item("Color").ToString
                        .Fields("Qty").Value = DS.Tables(S6).Rows(J).Item("Qty").ToString
                        .Fields("Discount").Value = DS.Tables(S6).Rows(J).Item("Discount").ToString
                        .Fields("VAT").Value = DS.Tables(S6).Rows(J).Item("VAT").ToString
                        .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(J).Item("Date1").ToString)
                        .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(J).Item("Date2").ToString)
                    ElseIf .Fields("Code").Value = 9 Then
                        .Fields("Qty").Value = DS.Tables(S6).Rows(J).Item("Qty").ToString
                    End If
                    .Fields("NameI").Value = DS.Tables(S6).Rows(J).Item("Name").ToString
                    .Fields("Note").Value = DS.Tables(S6).Rows(J).Item("Note").ToString
                    .Update()
                    '--------------------  ’›Ì— —ÞÃ· »—Ì «Ê· Õ—ﬂ… ›Ì «·Ã œÊ·
                    Me.Text = "Customer Statement ..." & CN
                    '-------------------------------------------------------------
                Next
                ' DS is shared by every call, so the line table is emptied before the next invoice
                ' is read into it.
                DS.Tables(S6).Clear()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the temporary Jet table with the statement: opening balance, entries in the date range
    ''' and optional invoice lines. With Check19 it also writes every prior-year database into a
    ''' second table. S3 collects the WHERE clauses shared by all queries.
    ''' </summary>
    Private Sub MoveAC()
        ' A failing statement is skipped as before, but the first error is kept in Move_Err and
        ' shown at the end, and CmdOk_Click then opens no report.
        On Error GoTo MoveAC_Err
        Move_Err = ""
        Me.Cursor = Cursors.WaitCursor
        IsView = False
        S3 = ""
        CN = 0
        ' The balance starts from the customer's FRased, set in SCode_TextChanged, and then gains
        ' every earlier entry.
        Rased = FRased
        ' State 1 is adStateOpen, so an open connection is closed before Temp.mdb is opened again.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Temp\Temp.mdb", "", "")
        ' Each run writes into a newly named table.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        LastInv = 0
        If Not Users_Check(36) Then S3 = SSP(2)
        ' With Check20 off, entries whose debit plus credit is zero are dropped.
        If Check20.Checked = False Then S3 = S3 + " And (E_Maden + E_Daen) <> 0"
        ' With Check21 off, only entries whose SSend equals the fixed value here are kept.
        If Check21.Checked = False Then S3 = S3 + " And SSend = 'مرحل'"
        '---------------------------------------------------------------------
        Dim J As Integer
        '--------------------------------------  Invoices
        For J = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(J) Then
                S3 = S3 & " And NoInvE <> '" & List1.Items(J) & "'"
            End If
        Next
        '--------------------------------------
        For J = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(J) Then
                S3 = S3 & " And NoInvE <> '" & List2.Items(J) & "'"
            End If
        Next
        '--------------------------------------
        If Not Users_CheckL(61) And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 + " And Code <> 5"
        End If
        If Not Users_CheckL(51) And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 + " And Code <> 6"
        End If
        If Not Users_CheckL(121) And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 + " And Code <> 9"
        End If
        '---------------------------------------------------------
        If Not Users_CheckL(61) And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 + " And [Code] <> 5"
        End If
        If Not Users_CheckL(51) And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 + " And [Code] <> 6"
        End If
        If Not Users_CheckL(121) And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 + " And [Code] <> 9"
        End If
        '---------------------------------------------------------
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        '----------------------------------------------------------------- «·—’Ìœ ÌœÊÌ«
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date bounds go into the SQL as R_Date text, quoted for SQL Server and MySQL and
            ' enclosed in # for Access. Only CCode is a parameter. OleDb parameters bind by
            ' position, so the name given for Access does not matter.
            GSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) _
                                                          & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = @CCode" _
                                                          & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            GDR = GSQLCmd.ExecuteReader()
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) _
                                                          & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = ?" _
                                                          & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader()
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) _
                                                          & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And CCode = @CCode" _
                                                          & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader()
            DT2.Load(MyDR)
            MyDR.Close()
        End If
        '----------------------------------------------------------------- «·—’Ìœ «·„—Õ·
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Second query: all of the customer's entries with no date limit, used only for the
            ' opening balance.
            GSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE [CCode] = @CCode" _
                                                          & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            GDR = GSQLCmd.ExecuteReader()
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE [CCode] = ?" _
                                                          & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE CCode = @CCode" _
                                                          & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader()
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        '----------------------------------------------------------------- Õ”«»
        If DT2.Rows.Count > 0 Then
            For J = 0 To DT1.Rows.Count - 1
                If DT1.Rows(J).Item("Number").ToString <> DT2.Rows(0).Item("Number").ToString Then
                    If DT1.Rows(J).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + DT1.Rows(J).Item("E_Maden").ToString - DT1.Rows(J).Item("E_Daen").ToString
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT1.Rows(J).Item("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT1.Rows(J).Item("E_SolM").ToString)
                        End If
                        Rased = Rased + (DT1.Rows(J).Item("E_Maden").ToString - DT1.Rows(J).Item("E_Daen").ToString) * R1
                    End If
                    '--------------------------------------------------------------------
                Else : Exit For
                End If
                Application.DoEvents()
            Next
        Else
            ' When no entry falls in the range, every entry dated up to TDate is summed. The rows
            ' are ordered by E_Date, so the loop stops at the first later one. The statement then
            ' holds only the opening row.
            If DT1.Rows.Count > 0 Then
                For J = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(J).Item("E_Date").ToString) <= TDate.Value Then
                        If DT1.Rows(J).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + DT1.Rows(J).Item("E_Maden").ToString - DT1.Rows(J).Item("E_Daen").ToString
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(J).Item("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(J).Item("E_SolM").ToString)
                            End If
                            Rased = Rased + (DT1.Rows(J).Item("E_Maden").ToString - DT1.Rows(J).Item("E_Daen").ToString) * R1
                        End If
                    Else : Exit For
                    End If
                    Application.DoEvents()
                Next
            End If
        End If
        ' DT1 is a form field reused on every OK. DataTable.Load adds to its rows, so it is
        ' emptied here. A zero balance gives no opening row.
        DT1.Clear()
        '---------------------------------------------------------------------
        If Rased <> 0 Then Add_To_Ti(0, 0, False)
        '---------------------------------------------------------------------
        For J = 0 To DT2.Rows.Count - 1
            IsView = False
            ' Dispatch per entry. Codes up to 3 and from 11 up, and every code while Check02 is
            ' off, give one statement row (Sam 1). Codes 4 to 10 with Check02 on are invoices.
            ' With Check03 on, the entry row is kept and its lines follow with zero amounts (Sam
            ' 2). With Check03 off, the first row of each invoice is replaced by its lines, which
            ' carry the amounts (Sam 3).
            If DT2.Rows(J).Item("Code").ToString <= 3 Then
                IsInvoice = False
                Add_To_Ti(1, J, False)
            ElseIf DT2.Rows(J).Item("Code").ToString >= 11 Then
                IsInvoice = False
                Add_To_Ti(1, J, False)
            ElseIf Check02.Checked = False Then
                IsInvoice = False
                Add_To_Ti(1, J, False)
            ElseIf Check03.Checked = True Then
                ' LastInv holds the Number of the previous invoice row. Only the first row of each
                ' voucher, and only when its Num is 1 or 2, fetches lines. Later rows of the same
                ' Number come out as plain rows with IsView off.
                If LastInv = DT2.Rows(J).Item("Number").ToString Then
                    IsView = False
                    IsInvoice = False
                Else
                    IsView = True
                    IsInvoice = True
                End If
                If DT2.Rows(J).Item("Num").ToString > 2 Then
                    IsInvoice = False
                End If
                Add_To_Ti(1, J, False)
                If LastInv <> DT2.Rows(J).Item("Number").ToString And DT2.Rows(J).Item("Num").ToString <= 2 Then
                    Add_To_Ti(2, J, False)
                End If
                LastInv = DT2.Rows(J).Item("Number").ToString
            Else
                If Check03.Checked = False Then
                    If LastInv = DT2.Rows(J).Item("Number").ToString Then
                        IsView = False
                        IsInvoice = False
                    Else
                        IsView = True
                        IsInvoice = False
                    End If
                    ' On the Sam 3 path the first row's own E_Maden and E_Daen never reach Rased;
                    ' the balance moves by the line totals instead. If the entry amount and the
                    ' sum of its lines differ, the statement balance differs from the ledger.
                    If LastInv <> DT2.Rows(J).Item("Number").ToString And DT2.Rows(J).Item("Num").ToString <= 2 Then
                        Add_To_Ti(3, J, False)
                    Else
                        Add_To_Ti(1, J, False)
                    End If
                    LastInv = DT2.Rows(J).Item("Number").ToString
                End If
            End If
            Application.DoEvents()
        Next
        ' DT2 is emptied because the prior-year pass loads into it again.
        DT2.Clear()
        TDataRc.Close()
        '-------------------------------------------------------------------------------
        If Check19.Checked Then
            ' Each prior-year database is read with no date limit into TTi1, which is created here,
            ' before any database opens, because the report shows and drops it even when none
            ' does. Rased, CN and LastInv restart at zero for each database, so balances there run
            ' per database.
            Dim DataBase As String = Users_DataBase, I As Integer = 0
            TTi1 = Get_TableName()
            Create_Tables(TTi1, 2)
            While DataBase <> ""
                CN = 0
                Rased = 0
                LastInv = 0
                ' The loop moves on to the database named in this one's Constants, and ends on an
                ' empty name or through the PassGo False branch below, which empties DataBase.
                OldGeneralConnection(DataBase, False)
                If PassGo Then
                    ' TDataRc is reopened on TTi1 for each database, so rows from all databases
                    ' collect in one table.
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    '----------------------------------------------------------------- ÕﬁÊﬁ …Ê÷Ì… ∆· —’Ìœ ÌœÊÌ«
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE [CCode] = @CCode" _
                                                                       & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldGDR = OldGSQLCmd.ExecuteReader()
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE [CCode] = ?" _
                                                                       & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldAccessDR = OldAccessCmd.ExecuteReader()
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE CCode = @CCode" _
                                                                       & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldMyDR = OldMySQLCmd.ExecuteReader()
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If
                    '----------------------------------------------------------------- «·—’Ìœ «·„—Õ·
                    For J = 0 To DT2.Rows.Count - 1
                        IsView = False
                        If DT2.Rows(J).Item("Code").ToString <= 3 Then
                            IsInvoice = False
                            Add_To_Ti(1, J, True)
                        ElseIf DT2.Rows(J).Item("Code").ToString >= 11 Then
                            IsInvoice = False
                            Add_To_Ti(1, J, False)
                        ElseIf Check02.Checked = False Then
                            IsInvoice = False
                            Add_To_Ti(1, J, True)
                        ElseIf Check03.Checked = True Then
                            If LastInv = DT2.Rows(J).Item("Number").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = True
                            End If
                            If DT2.Rows(J).Item("Num").ToString > 2 Then
                                IsInvoice = False
                            End If
                            Add_To_Ti(1, J, True)
                            If LastInv <> DT2.Rows(J).Item("Number").ToString And DT2.Rows(J).Item("Num").ToString <= 2 Then
                                Add_To_Ti(2, J, True)
                            End If
                            LastInv = DT2.Rows(J).Item("Number").ToString
                        Else
                            If Check03.Checked = False Then
                                If LastInv = DT2.Rows(J).Item("Number").ToString Then
                                    IsView = False
                                    IsInvoice = False
                                Else
                                    IsView = True
                                    IsInvoice = False
                                End If
                                If LastInv <> DT2.Rows(J).Item("Number").ToString And DT2.Rows(J).Item("Num").ToString <= 2 Then
                                    Add_To_Ti(3, J, True)
                                Else
                                    Add_To_Ti(1, J, True)
                                End If
                                LastInv = DT2.Rows(J).Item("Number").ToString
                            End If
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    I = I + 1
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.Parameters.Clear()
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read() : DataBase = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.Parameters.Clear()
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read() : DataBase = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.Parameters.Clear()
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read() : DataBase = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    DataBase = ""
                    I = I - 1
                End If
                ' All three old connections are closed whatever DatabaseType is.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            End While
            If I > 0 Then
                CN = 1
                ' Renumbers the prior-year rows 1..n by date and then by old Number, so that rows
                ' from all databases number in date order.
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While Not (TDataRc.EOF)
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                End While
                TDataRc.Close()
            End If
        End If
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        If Move_Err <> "" Then MsgBox(Move_Err, MsgBoxStyle.Critical, STitle)
        Exit Sub
MoveAC_Err:
        If Move_Err = "" Then Move_Err = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills both lists with voucher type names. The names must match NoInvE exactly, because
    ''' unchecked names become NoInvE filters in MoveAC.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        '-----------------------------------------------------------------
        If Users_CheckL(21) Then
            List1.Items.Add("Journal Voucher", True)
            List1.Items.Add("Cash Voucher", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Journal Voucher", True)
            List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False)
            List2.Items.Add("Cash Voucher", False)
        End If
        '-----------------------------------------------------------------
        If Users_CheckL(31) Then
            List1.Items.Add("Receipt Voucher", True)
            List1.Items.Add("Payment Voucher", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Receipt Voucher", True)
            List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False)
            List2.Items.Add("Payment Voucher", False)
        End If
        '-----------------------------------------------------------------
        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            ' Without 61, the sales names go to List2 unchecked, and so are excluded, only when
            ' 121 is also off.
            If Not Users_CheckL(121) Then
                List2.Items.Add("Sales", False)
                List2.Items.Add("Returned Sales", False)
                List2.Items.Add("Cash Sales", False)
                List2.Items.Add("Returned Cash Sales", False)
            End If
        End If
        '---------------------------------------------------------------
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            If Not Users_CheckL(121) Then
                List2.Items.Add("Purchases", False)
                List2.Items.Add("Returned Purchases", False)
            End If
        End If
        '---------------------------------------------------------------
        If Users_CheckL(121) And Not Users_CheckL(61) And Not Users_CheckL(51) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
            '-------------------------------------------------------------------
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            '-------------------------------------------------------------------
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        End If
        '----------------------------------------------------------------
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)
            '------------------------------------------------------------------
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
        '----------------------------------------------------------------
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            '------------------------------------------------------------------
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        '--------------------------------------------------------------
        If Users_EmpChk(31) Then 'رواتب مداينة
            List1.Items.Add("Credit Wages", True)
            '------------------------------------------------------------------
            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If
        '--------------------------------------------------------------
        If Users_CheckL(41) Then 'دفع رواتب
            List1.Items.Add("Pay Wages", True)
            '------------------------------------------------------------------
            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If
        '--------------------------------------------------------------
        If Users_EmpChk(51) Then 'سلف عاملين
            List1.Items.Add("Advances", True)
            '------------------------------------------------------------------
            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If
        '---------------------------------------------------------------------------
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmAAE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("Different")
        ' LRMoney and LSolM run parallel to SMoney by index. "Different" therefore gets an empty
        ' name and a rate of 1 at the same position. Adding to one list without the others shifts
        ' every rate.
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        ' Setting Text on the drop-down list selects "Different", which raises
        ' SelectedIndexChanged and fills SolM and RMoney.
        SMoney.Text = "Different"
        SName.Text = ""
        NumCode = 0
        ' Setting SCode raises TextChanged, which looks up the customer and enables OK.
        SCode.Text = tCode
    End Sub
    ''' <summary>
    ''' Builds the statement, then hands the choices to the report form through shared variables.
    ''' The Checks indices match the checkbox numbers. Users_Check(10) shows the report modeless
    ''' instead of modal.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If InMoveAC Then Exit Sub
        Dim FrmASE8 As New FrmANE7
        '-----------------------------------------------
        InMoveAC = True
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        InMoveAC = False
        Me.Text = "Customer Statement ..."
        If Move_Err <> "" Then Exit Sub
        ' tCode is also the code this form starts with on its next load.
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        '------------------------------------------------------------------
        T_NumRec = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        '-------------------------------------------------------
        Checks(1) = Check01.Checked
        Checks(2) = Check02.Checked
        Checks(3) = Check03.Checked
        Checks(4) = Check04.Checked
        Checks(5) = Check05.Checked
        Checks(12) = Check12.Checked
        Checks(19) = Check19.Checked
        Checks(20) = Check20.Checked
        Checks(21) = Check21.Checked
        '-----------------------------------------------
        If Users_Check(10) Then
            FrmASE8.Show(Me)
        Else
            FrmASE8.ShowDialog(Me)
            FrmASE8.Dispose()
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Looks up the typed code in ACC_B on every change. OK is enabled only when a row is found;
    ''' otherwise FRased falls back to 0.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SQL Server gets the NoName flag as the string 'False', the other providers get
                ' the literal False. Quotes in the code are doubled.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False" & SSP(0), "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                FRased = 0
                FRased = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
                SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                NumCode = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                tMoney = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = 0
                CmdOk.Enabled = False
                FRased = 0
            End If
            ' DS is shared, so the ACC_B table is emptied before the next lookup.
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = ""
            NumCode = 0
            CmdOk.Enabled = False
            FRased = 0
        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the picker only with Users_CheckL(1). Results 1 (OK) and 6 (Yes) take column 1
        ' of its current row, and writing SCode triggers the lookup.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE5 As New FrmALE5
            tCode = SCode.Text
            tName = SName.Text
            Select Case FrmALE5.ShowDialog(Me)
                Case 1, 6
                    SCode.Text = FrmALE5.DG.Item(1, FrmALE5.DG.CurrentRow.Index).Value
            End Select
        End If
    End Sub
    Dim LRMoney As New ListBox, LSolM As New ListBox
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' Val of empty or non-numeric text is 0. Forcing 1 when the box is left, and again in
        ' CmdOk_Click (Enter runs it from the box), keeps SolM usable as the divisor in R1.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    Private Sub Check02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check02.CheckedChanged
        ' Check03 follows Check02 on every change. The Sam 3 path needs Check03 cleared after
        ' Check02 is turned on.
        Check03.Checked = Check02.Checked
    End Sub
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
