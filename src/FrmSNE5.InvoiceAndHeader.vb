' Turns a quote or purchase entry into a saved invoice and keeps the invoice header fields in step
' with each other. CmdInv_Click saves the form and reserves an ACC_D voucher row and a Stock_F
' record. It then writes one Stock_G line per filled grid row and fills both header rows before
' opening FrmSNE1. The account and customer code/name boxes look each other up in ACC_A and ACC_B,
' setting NumCode, NCustomer and Allow, which the invoice save writes back. Discount, SolH and
' SolNet recompute each other only while dano is True, and key handlers map Enter to Tab and
' F-keys to pickers, new, save, find and exit.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    Private Sub CmdInv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInv.Click
        ' A failed step does not stop the invoice. For example, an item code with no Stock_A match
        ' fails on Rows(0), so that line's insert is skipped while NumL still advances. The first
        ' error is kept and shown in place of the invoice.
        On Error GoTo Inv_Err
        ' Holds the first error text only, because Inv_Err fills it just while it is still empty,
        ' so later failures in the same run never replace it.
        Dim sErr As String = ""
        If MsgBox("Are you sure for creating Invoice ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.No Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' Nothing is reserved or written unless S_Save leaves Ok True; on failure the cursor is
        ' restored and the click ends.
        Call S_Save(True) 'Call Save
        If Ok = False Then Cursor = Cursors.Default : Exit Sub

        Call Open_Net() 'Open Data
        NumP = 1
        Dim NumL As Integer = 1

        Dim F5 As FrmSNE1
        Dim tCodeInv, tCodeInvE As Byte
        ' A "Quote" becomes a Sales invoice, with ACC_D code 5, Stock_F CodeInv 0 and permission
        ' 62. Any other NoInv text is treated as Purchases, with 6, 1 and permission 52.
        If NoInv.Text = "Quote" Then
            New_Edit(9) = Users_CheckL(62)
            GSearch(3) = ""
            tNoInv = "Sales"
            tCodeInvE = 5 : tCodeInv = 0
        Else
            New_Edit(9) = Users_CheckL(52)
            GSearch(3) = ""
            tNoInv = "Purchases"
            tCodeInvE = 6 : tCodeInv = 1
        End If

        ' FoFo and NumP, passed here, are written later as the NumB of Stock_F and ACC_D; NumP
        ' starts at 1 just above.
        Call Read_NumB_Stock_F(tNoInv, FoFo, "")
        Call Read_NumB_ACC_D(tNoInv, NumP, TTi)

        '*********** Data Save And Print *****************
        tNumInv = Add_Rec_Empty(12, "ACC_D")
        ' tNumInv and T_NumRec are the two new header records. Each header later stores the
        ' other's number (ACC_D.NumInv = T_NumRec, Stock_F.NumRec = tNumInv), which links voucher
        ' and invoice.
        T_NumRec = Add_Rec_Empty(13, "Stock_F")

        For I As Integer = 0 To DG.RowCount - 1
            ' Rows with an empty code in column 2 are skipped and use up no NumL. Each saved row
            ' takes NumL as its [Num], so three filled rows give 1, 2, 3, and ACC_D.[NumB] keeps
            ' the voucher number read into NumP.
            If DG.Item(2, I).Value = "" Then Continue For
            ' The item row supplies the line's NumCode (its Number) and Gather flag through
            ' Rows(0); SqlText doubles any quote in the code.
            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(2, I).Value) & "'", "Stock_A", DS)

            ' Grid columns 16 and 17 hold two per-line dates; an empty cell falls back to the
            ' invoice date SDate. tCode and tName are reused here as date strings.
            If DG.Item(16, I).Value = "" Then
                tCode = Format(SDate.Value, S_Date)
            Else
                tCode = Format(Cell_Date(DG.Item(16, I).Value), S_Date)
            End If
            If DG.Item(17, I).Value = "" Then
                tName = Format(SDate.Value, S_Date)
            Else
                tName = Format(Cell_Date(DG.Item(17, I).Value), S_Date)
            End If
            ' Grid columns map out of order: 0 Stock, 1 SGroup, 2 Code, 3 Name, 5 Serial, 4
            ' BarCode, 15 Note, 9 Type, 10 Discount, 11 VAT, 8 Qty, 12 UPrice, 13 Total and 14
            ' TVAT. TypeE is empty and SolRet is 0. Val reads leading digits only, so "12.5kg"
            ' gives 12.5 and "abc" gives 0.
            Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
            T_NumRec & ", " & NumL & ", " & "'" & SqlText(DG.Item(0, I).Value) & "', " & "'" & SqlText(DG.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", " & "'" & SqlText(DG.Item(2, I).Value) & "', " & "'" & SqlText(DG.Item(3, I).Value) & "', " & "'" & SqlText(DG.Item(5, I).Value) & "', " & "'" & SqlText(DG.Item(4, I).Value) & "', " & "'" & SqlText(DG.Item(15, I).Value) & "', " & "'" & SqlText(DG.Item(6, I).Value) & "', " & "'" & SqlText(DG.Item(7, I).Value) & "', " & "'" & tCode & "', " & "'" & tName & "', " & "'" & SqlText(DG.Item(9, I).Value) & "', " & "'', " & Val(DG.Item(10, I).Value) & ", " & Val(DG.Item(11, I).Value) & ", " & Val(DG.Item(8, I).Value) & ", " & Val(DG.Item(12, I).Value) & ", " & Val(DG.Item(13, I).Value) & ", " & Val(DG.Item(14, I).Value) & ", " & "0, " & "" & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString) & "")

            ' Emptied on each pass so the next row's lookup starts from no rows.
            DS.Tables("Stock_A").Clear() '************** close DataSet
            NumL = NumL + 1
        Next

        ' Completes the reserved voucher row. NoInvE keeps the English type and NoInv its
        ' To_Arabic form; Date is the form date and LastDate today's date.
        Call Data_UpDate("ACC_D", "[NumB] = " & "" & NumP & ", " & "[Date] = " & "'" & Format(SDate.Value, S_Date) & "', " & "[NumRec] = " & "'" & SqlText(FoFo) & "', " & "[NumInv] = " & T_NumRec & ", " & "[Code] = " & tCodeInvE & ", " & "[NoInvE] = " & "'" & tNoInv & "', " & "[NoInv] = " & "'" & SqlText(To_Arabic(tNoInv)) & "', " & "[Money] = " & "'" & SqlText(SMoney.Text) & "', " & "[RMoney] = " & "'" & SqlText(RMoney.Text) & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[Note] = " & "'" & SqlText(Note.Text) & "', " & "[SP] = " & "" & Change_To_String(SP.Checked) & ", " & "[Audit] = " & "" & Change_To_String(Audit.Checked) & ", " & "[UserName] = " & "'" & SqlText(Users_UserName) & "', " & "[LastDate] = " & "'" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & tNumInv)
        ' Completes the reserved invoice. NumOrder keeps the entered NumInv text, and NumCode and
        ' NCustomer come from the account and customer lookups.
        Call Data_UpDate("Stock_F", "[NumB] = " & "" & FoFo & ", " & "[Date] = " & "'" & Format(SDate.Value, S_Date) & "', " & "[NumInv] = " & "'" & SqlText(FoFo) & "', " & "[NumOrder] = " & "'" & SqlText(NumInv.Text) & "', " & "[NumRec] = " & tNumInv & ", " & "[CodeInv] = " & tCodeInv & ", " & "[NoInvE] = " & "'" & tNoInv & "', " & "[NoInv] = " & "'" & SqlText(To_Arabic(tNoInv)) & "', " & "[Total] = " & Val(Total.Text) & ", " & "[SolNet] = " & Val(SolNet.Text) & ", " & "[SolH] = " & Val(SolH.Text) & ", " & "[MVAT] = " & MVAT & ", " & "[Discount] = " & Val(Discount.Text) & ", " & "[Money] = " & "'" & SqlText(SMoney.Text) & "', " & "[RMoney] = " & "'" & SqlText(RMoney.Text) & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NumCode] = " & NumCode & ", " & "[Code] = " & "'" & SqlText(SCode.Text) & "', " & "[Name] = " & "'" & SqlText(SName.Text) & "', " & "[NCustomer] = " & NCustomer & ", " & "[CCode] = " & "'" & SqlText(CCode.Text) & "', " & "[Customer] = " & "'" & SqlText(Customer.Text) & "', " & "[TSaleE] = " & "'" & SqlText(TSale.Text) & "', " & "[TSale] = " & "'" & SqlText(To_Arabic(TSale.Text)) & "', " & "[TPayE] = " & "'" & SqlText(TPay.Text) & "', " & "[TPay] = " & "'" & SqlText(To_Arabic(TPay.Text)) & "', " & "[PayTime] = " & Val(PayTime.Text) & ", " & "[Note] = " & "'" & SqlText(Note.Text) & "', " & "[SalesMan] = " & "'" & SqlText(SalesMan.Text) & "', " & "[Audit] = " & "" & Change_To_String(Audit.Checked) & ", " & "[SP] = " & "" & Change_To_String(SP.Checked) & ", " & "[UserName] = " & "'" & SqlText(Users_UserName) & "', " & "[LastDate] = " & "'" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & T_NumRec)

        Call Close_Net()
        Cursor = Cursors.Default
        ' Any recorded error is shown instead of opening the invoice form. The database writes
        ' made before it are not undone here.
        If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Critical, STitle) : Exit Sub
        F5 = New FrmSNE1()
        ' Users_Check(10) chooses a modeless window over a modal one.
        If Users_Check(10) = True Then F5.Show(Me) Else F5.ShowDialog(Me)
        Cursor = Cursors.Default
        Exit Sub
Inv_Err:
        If sErr = "" Then sErr = Err.Description
        ' Carries on at the statement after the one that failed, so the remaining lines and header
        ' updates still run.
        Resume Next
    End Sub
    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling each single quote, so it's becomes
    ''' it''s. Convert.ToString turns Nothing or DBNull into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function
    ''' <summary>
    ''' Only prompts when saving is possible and the user holds permission 3; otherwise the form
    ''' just closes.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Ms As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ' The style flags add up to 2 + 1 = 3, which is YesNoCancel, so Ms is 6 (Yes), 7 (No)
            ' or 2 (Cancel). Cancel stays on the form. No closes without saving, since Ok is set
            ' True. Yes saves and closes only if S_Save leaves Ok True.
            Ms = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, STitle)
            If Ms = 2 Then
                Exit Sub
            Else
                Ok = True
                Cursor = Cursors.WaitCursor
                If Ms = 6 Then Call S_Save(False)
                Cursor = Cursors.Default
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSNE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10, F9 and F12 focus a button and send Enter to press it, so the button's enabled state
        ' and its handler still decide what happens.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then

            ' F11 searches forward from the cell right of the current one. It goes to the end of
            ' that row, then through later rows from column 0, skipping hidden columns, and stops
            ' at the first formatted cell text containing SFind. It does not wrap past the last
            ' row.
            Dim Jrr, Jcc As Integer
            Jrr = DG.CurrentCell.ColumnIndex + 1
            For Jcc = DG.CurrentRow.Index To DG.RowCount - 1
                For Jrr = Jrr To DG.ColumnCount - 1
                    If DG.Columns(Jrr).Visible = False Then Continue For
                    ' InStr gives a position, and any nonzero value becomes True; "ab12" searched
                    ' for "12" gives 3, a match. The shared Ok flag is overwritten by this.
                    Ok = InStr(DG.Rows(Jcc).Cells(Jrr).FormattedValue, SFind)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(Jcc).Cells(Jrr)
                        DG.Rows(Jcc).Cells(Jrr).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ' After the starting row, every later row is scanned from its first column.
                Jrr = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSNE5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dano False keeps the Discount and SolH handlers from recomputing while the card and
        ' lists are filled.
        dano = False
        Call Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Call Read_TSale(TSale)
        Call Read_Text(SalesMan, "Stock_F", "SalesMan")
        SFind = ""
        Call Auto_Size() '**** اكبر حجم للاطار
        Call Fill_Card(True)
    End Sub
    ''' <summary>
    ''' Audit decides whether MVAT counts in the net, so the totals are recomputed when it flips.
    ''' </summary>
    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        Call SumNumbers()
    End Sub
    ''' <summary>
    ''' Each edit re-resolves the account by exact code among rows whose NoName is false. SQL Server
    ''' compares against the text 'False', while Access and MySql use the bare False literal.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim RDataSet As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = " & "'" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", RDataSet)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = " & "'" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", RDataSet)
            End If
            If RDataSet.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = RDataSet.Tables("ACC_A").Rows(0)("Number").ToString
                SName.Text = RDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                ' For a quote, the account's default sale and payment types replace the current
                ' ones.
                If NoInv.Text = "Quote" Then
                    TSale.Text = RDataSet.Tables("ACC_A").Rows(0)("TSaleE").ToString
                    TPay.Text = RDataSet.Tables("ACC_A").Rows(0)("TPayE").ToString
                End If
            Else
                ' An unknown code clears the name and sets NumCode to 0, which SName_KeyDown reads
                ' as no account chosen.
                SName.Text = ""
                NumCode = 0
            End If
            RDataSet.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
    ''' <summary>
    ''' The name is resolved only while the code box is empty. Setting SCode then fires
    ''' SCode_TextChanged, which reloads NumCode and SName from that code's row.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim RDataSet As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = " & "'" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", RDataSet)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = " & "'" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", RDataSet)
            End If
            If RDataSet.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = RDataSet.Tables("ACC_A").Rows(0)("Number").ToString
                SCode.Text = RDataSet.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = 0
            End If
            RDataSet.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Resolves the customer the same way in ACC_B and also loads its Allow value; Val turns
    ''' non-numeric Allow text into 0.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim RDataSet As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = " & "'" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", RDataSet)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = " & "'" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", RDataSet)
            End If
            If RDataSet.Tables("ACC_B").Rows.Count > 0 Then
                Allow = Val(RDataSet.Tables("ACC_B").Rows(0)("Allow").ToString)
                NCustomer = RDataSet.Tables("ACC_B").Rows(0)("Number").ToString
                Customer.Text = RDataSet.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
                Allow = 0
            End If
            RDataSet.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
        End If
    End Sub
    ''' <summary>
    ''' A customer found by name fills CCode, which fires CCode_TextChanged and so also loads Allow.
    ''' </summary>
    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim RDataSet As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = " & "'" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", RDataSet)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = " & "'" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", RDataSet)
            End If
            If RDataSet.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = RDataSet.Tables("ACC_B").Rows(0)("Number").ToString
                CCode.Text = RDataSet.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = 0
            End If
            RDataSet.Clear()
        End If
    End Sub
    ''' <summary>
    ''' SMoney, LRMoney and LSolM are parallel lists, so one index picks the currency, its RMoney
    ''' text and its SolM rate. MSolM keeps the rate that was showing before the change.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' Discount is a percentage of Total: Total 200 with Discount 5 gives SolH 10, rounded to
        ' Users_Digits places. Setting SolH fires SolH_TextChanged.
        If dano = True Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub
    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged
        If dano = False Then Exit Sub
        ' Net is Total minus SolH, plus MVAT when Audit is checked. Total 200, MVAT 30 and SolH 10
        ' give 190 unchecked or 220 checked.
        If Audit.Checked = False Then SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        Call SumNumbers()
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SalesMan.KeyDown, TPay.KeyDown, TSale.KeyDown, RMoney.KeyDown, SDate.KeyDown, NumInv.KeyDown, NoInv.KeyDown, SMoney.KeyDown, SolM.KeyDown, SolH.KeyDown, Discount.KeyDown
        ' Enter moves focus on to the next control in these fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    ''' <summary>
    ''' F4 opens the account picker with tCode and tName preset. An OK (1) or Yes (6) result copies
    ''' column 1 of the picked row into SCode, which triggers the code lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F5 As New FrmALE1
            tCode = SCode.Text : tName = SName.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value()
        End If
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only once an account is resolved; with NumCode 0 it opens the picker, the
        ' same as F4.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) = True Then
            Dim F5 As New FrmALE1
            tCode = SCode.Text : tName = SName.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value()
        End If
    End Sub
    ''' <summary>
    ''' Same picker flow as the account code, but FrmALE5 lists customers and the pick fills CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F5 As New FrmALE5
            tCode = CCode.Text : tName = Customer.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value()
        End If
    End Sub
    ''' <summary>
    ''' Gives the customer name box the same picker as its code box, and the pick is written to
    ''' CCode.
    ''' </summary>
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F5 As New FrmALE5
            tCode = CCode.Text : tName = Customer.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value()
        End If
    End Sub
End Class
