' Drives one invoice form: loading a record, keyboard shortcuts, looking up accounts by code or
' name, recalculating totals when amounts change, and moving between cells of the DG1 grid while
' editing. Load clears dano, fills the money and salesman lists, loads record NumRec through
' Fill_Card, then binds the data view. Code and name boxes look each other up, so one text change
' fires the handler of its partner box; account numbers end up in NumCode and NCustomer. Amount
' handlers call SumNumbers, pass 1 then pass 2, and most do nothing while dano is False. Text1 and
' ACombo1 act as in-place cell editors that write back through PSetCellValue.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.DataSet
Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Data
Imports System.Object
Imports MySql.Data
Imports MySql.Data.MySqlClient


Imports ADODB
Imports Microsoft.VisualBasic

Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared


Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal. MySQL reads backslash as an escape
    ''' character, so backslashes are doubled there before quotes are doubled. Example: O'Brien
    ''' becomes O''Brien; on MySQL, a\b becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Asks only when saving is possible and Users_Check(3) passes; otherwise the form closes
        ' at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim AA As Integer
            ' The flags add to 1 + 2 + 32, which gives Yes, No and Cancel buttons with a question
            ' icon. That is why vbYes is tested below.
            AA = MsgBox(LMessage(17), vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle)
            If AA = vbCancel Then Exit Sub
            ' Ok is set before any save, so choosing No closes directly. After S_Save the form
            ' closes only if Ok is still True, so a save that clears Ok keeps the form open.
            Ok = True
            Cursor = Cursors.WaitCursor
            If AA = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmSNE2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim J, R As Integer
        ' F10 and F9 press the Save and New buttons by focusing them and sending Enter, so they
        ' obey the buttons' Enabled state.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If

        ' F11 finds the next occurrence of SFind, the text last entered through F4 on NumInv. The
        ' search starts at the cell right of the current one, runs to the end of that row, then
        ' scans later rows from column 0. It never wraps back to the top, so no match leaves the
        ' selection unchanged.
        If e.KeyCode = Keys.F11 Then
            If SFind = "" Then Exit Sub
            J = DG1.CurrentCell.ColumnIndex + 1
            For R = DG1.CurrentRow.Index To DG1.RowCount - 1
                For J = J To DG1.ColumnCount - 1
                    ' Hidden columns are skipped; the jump to label 1000 acts as a continue.
                    If DG1.Columns(J).Visible = False Then GoTo 1000
                    ' InStr returns the match position, or 0 when there is none. Any nonzero
                    ' position converts to True in Ok.
                    Ok = InStr(CStr(DG1.Rows(R).Cells(J).FormattedValue), SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(R).Cells(J)
                        DG1.Rows(R).Cells(J).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
1000:           Next J
                ' Later rows are scanned from their first column.
                J = 0
            Next R
            Exit Sub
        End If

        If e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSNE2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano is cleared first, so the amount handlers fired while fields are filled do not
        ' recalculate.
        dano = False
        Auto_Size()
        SFind = ""

        ' SMoney, LRMoney and LSolM are filled as parallel lists; Money_SelectedIndexChanged
        ' relies on their indexes matching.
        Read_Money(SMoney, LRMoney, LSolM)
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        ' T_NumRec picks the record shown on opening. Fill_Card(True) loads it before the data
        ' view is built.
        NumRec = T_NumRec
        Fill_Card(True)

        FillDataSetAndView()
        ShowPosition()
    End Sub

    ''' <summary>
    ''' Switching Audit adds or removes MVAT in SolNet, so both SumNumbers passes are rerun.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        ' Any failed lookup or missing table is skipped silently. The name and number keep
        ' whatever they held before the failing statement.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DSC As New DataSet
            ' SQL Server compares NoName as the text 'False', while Access and MySQL use the
            ' boolean literal.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DSC)
            End If
            If DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DSC)
            End If
            ' With duplicate codes the first row returned wins. Setting SName.Text fires
            ' SName_TextChanged, which does nothing here because SCode is not empty.
            If DSC.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSC.Tables("ACC_A").Rows(0).Item("Number").ToString
                SName.Text = DSC.Tables("ACC_A").Rows(0).Item("Name").ToString
                Ins_To_Flex2(False)
            Else
                ' An unknown or empty code clears the name and sets NumCode to 0; SName_KeyDown
                ' tests that 0.
                SName.Text = "" : NumCode = 0
            End If
            DSC.Clear()
        Else
            SName.Text = "" : NumCode = 0
        End If
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Searching by name runs only while the code box is empty, so the two handlers do not
        ' loop.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DSC As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DSC)
            End If
            If DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DSC)
            End If

            If DSC.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSC.Tables("ACC_A").Rows(0).Item("Number").ToString
                ' Writing SCode fires SCode_TextChanged, which reloads the name from the row and
                ' calls Ins_To_Flex2.
                SCode.Text = DSC.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else : NumCode = 0
            End If
            DSC.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DSC As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DSC)
            End If
            If DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False", "ACC_B", DSC)
            End If
            If DSC.Tables("ACC_B").Rows.Count > 0 Then
                ' Val turns a blank or non-numeric Allow into 0.
                Allow = Val(DSC.Tables("ACC_B").Rows(0).Item("Allow").ToString)

                NCustomer = DSC.Tables("ACC_B").Rows(0).Item("Number").ToString
                Customer.Text = DSC.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                ' An unmatched code resets the customer number and Allow together, so no stale
                ' Allow carries over.
                Customer.Text = "" : NCustomer = 0 : Allow = 0
            End If
            DSC.Clear()
        Else
            Customer.Text = "" : NCustomer = 0 : Allow = 0
        End If
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Same pattern as SName_TextChanged: a name is resolved only while CCode is empty. Setting
        ' CCode then fills Allow and the name through CCode_TextChanged.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DSC As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = 'False'", "ACC_B", DSC)
            End If
            If DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = False", "ACC_B", DSC)
            End If
            If DSC.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DSC.Tables("ACC_B").Rows(0).Item("Number").ToString
                CCode.Text = DSC.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else : NCustomer = 0
            End If
            DSC.Clear()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        If dano Then
            ' Invoice types are stored offset by 8: list index 0 gives CodeInv 8, index 2 gives
            ' 10. TSale is kept on the same index.
            CodeInv = NoInv.SelectedIndex + 8
            TSale.SelectedIndex = NoInv.SelectedIndex
            SumNumbers(1, True)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub PayE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PayE.SelectedIndexChanged
        If dano Then
            ' Index 0 puts the whole net amount into cash and index 1 into credit. Any other index
            ' leaves both amounts as typed.
            If PayE.SelectedIndex = 0 Then
                PCash.Text = SolNet.Text : PCredit.Text = 0
            ElseIf PayE.SelectedIndex = 1 Then
                PCash.Text = 0 : PCredit.Text = SolNet.Text
            End If
            ' Writing PCash and PCredit above already triggers their own recalculations; this
            ' final pair runs with the first pass flagged True.
            SumNumbers(1, True)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The previous SolM value is saved in MSolM before the selected money's value replaces it.
        MSolM = CDbl(Val(SolM.Text))
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Setting SolM.Text fires SolM_TextChanged, which reruns pass 2.
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        If dano Then
            ' Discount is a percentage of Total. Example: Total 200, Discount 5 and 2 digits give
            ' SolH 10. This change then fires SolH_TextChanged.
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        End If
    End Sub

    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If Not dano Then Exit Sub
        If Not Audit.Checked Then
            ' Net equals Total minus the discount amount plus other charges. Example: 200 − 10 + 5
            ' = 195. With Audit checked and MVAT 30, the next branch gives 225.
            SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round((Val(Total.Text) + MVAT) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        End If
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub PCash_TextChanged(sender As Object, e As EventArgs) Handles PCash.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub PCredit_TextChanged(sender As Object, e As EventArgs) Handles PCredit.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Unlike the other amount handlers, this one is not guarded by dano.
        SumNumbers(2, False)
    End Sub

    Private Sub NumOrder_KeyDown(sender As Object, e As KeyEventArgs) Handles SolM.KeyDown, RMoney.KeyDown, Discount.KeyDown, SolH.KeyDown, SolOther.KeyDown, PCash.KeyDown, PCredit.KeyDown, SDate.KeyDown, NoInv.KeyDown, TSale.KeyDown, SMoney.KeyDown, SalesMan.KeyDown, PayTime.KeyDown, PayE.KeyDown
        ' Enter behaves like Tab in the listed fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 Then
            ' The default is the previous search text, and this value is also what F11 searches
            ' for. Cancelling or entering nothing stops here.
            SFind = InputBox("Enter invoice no. ...", STitle, SFind)
            If SFind = "" Then Exit Sub

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & SqlText(SFind) & "'"
                GDR = GSQLCmd.ExecuteReader
                ' Read must come before the Number field is read. Only the first matching row is
                ' used.
                GDR.Read()
                If GDR.HasRows Then
                    ' The reader is closed before Fill_Card, because an open DataReader blocks
                    ' further commands on the same connection.
                    NumRec = GDR("Number") : GDR.Close()
                    Fill_Card(True)
                Else
                    GDR.Close()
                End If
                Exit Sub
            End If

            If DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & SqlText(SFind) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    NumRec = AccessDR("Number") : AccessDR.Close()
                    Fill_Card(True)
                Else
                    AccessDR.Close()
                End If
                Exit Sub
            End If

            If DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Number From Stock_F Where NumInv = '" & SqlText(SFind) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    ' The MySQL value is converted explicitly with CInt before it is stored in
                    ' NumRec.
                    NumRec = CInt(MyDR.Item("Number")) : MyDR.Close()
                    Fill_Card(True)
                Else
                    MyDR.Close()
                End If
                Exit Sub
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        ' F4 opens the FrmALE1 picker only when Users_CheckL(1) passes. tCode and tName pass the
        ' current entries to it.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ALE1 As New FrmALE1()
            tCode = SCode.Text : tName = SName.Text
            i = ALE1.ShowDialog(Me)
            ' Column 1 of the picked row is written to SCode, and the code lookup then fills the
            ' name and NumCode.
            If i = vbOK Or i = vbYes Then SCode.Text = ALE1.DG.Item(1, ALE1.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when the typed name matched an account. Otherwise Enter opens the
        ' picker, like F4.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) Then
            Dim ALE1 As New FrmALE1()
            tCode = SCode.Text : tName = SName.Text
            i = ALE1.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then SCode.Text = ALE1.DG.Item(1, ALE1.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' Customers use the FrmALE5 picker, and the result goes to CCode so CCode_TextChanged
            ' fills the rest.
            Dim AlE5 As New FrmALE5()
            tCode = CCode.Text : tName = Customer.Text
            i = AlE5.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = AlE5.DG.Item(1, AlE5.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim AlE5 As New FrmALE5()
            tCode = CCode.Text : tName = Customer.Text
            i = AlE5.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = AlE5.DG.Item(1, AlE5.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub TPay_KeyDown(sender As Object, e As KeyEventArgs) Handles TPay.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Entering the grid fills blank columns 0 and 1 of the first row with Users_Stock and
            ' Users_Group.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor value into the cell saved in LastCol and LastRow before
                ' focus returns to the grid.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' A result of -1 from CCell means no further cell in this row. Editing then moves
                ' to the next row, at the column given by CCell(DG1, -1).
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value

                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    ' Blank columns 0 and 1 of the new row copy the previous row's values. Column
                    ' 1 is copied only when Users_Group is set.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr

                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1

                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape drops the edit without writing it back.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()

            Case Keys.Up
                ' Up and Down commit the value, then pass the arrow to the grid to change rows.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same commit-and-advance logic as Text1_KeyDown. Up and Down are not handled here, so they
    ''' stay with the combo box itself.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value

                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr

                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1

                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
End Class
