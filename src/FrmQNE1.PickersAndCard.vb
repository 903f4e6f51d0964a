' These methods let the journal-voucher form fill grid DG from account picker dialogs and load the
' voucher header. Activation_FrmAL1 and Activation_FrmAL5 show a picker. A Yes result copies the
' accounts flagged SSelect = 'X'; an OK result copies each row selected in the dialog's own grid.
' Both write downward from the current row and insert grid rows as they go. All methods share the
' form-level DataSet DS, the counter i and the tCode/tName handoff fields, so each one clears DS
' after reading. Fill_Card loads one ACC_D record into the header controls, and Is_Older sets Ok
' from a lookup of the typed record number in ACC_D.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Users_CheckL(1) allows it. The incoming Row is ignored and replaced by the
    ''' grid's current row index, and ttCode and ttName are left in the shared tCode and tName
    ''' before the dialog opens.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        Dim Frm As New FrmALE1
        tCode = ttCode : tName = ttName
        ' i holds the DialogResult as an integer: 6 is Yes (use flagged accounts) and 1 is OK (use
        ' the dialog's selected rows). Any other result changes nothing.
        i = Frm.ShowDialog(Me)
        If i = 6 Then
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
            For j As Integer = 1 To DS.Tables("ACC_A").Rows.Count
                ' The string "True" or "False" is converted to Boolean for the comparison. Rows
                ' whose NoName is true are skipped without moving Row, so the next eligible
                ' account fills the same grid row.
                If DS.Tables("ACC_A").Rows(j - 1).Item("NoName").ToString = False Then
                    DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(j - 1).Item("Code").ToString
                    DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(j - 1).Item("Name").ToString
                    ' The currency columns 5, 6 and 9 are set only when the account's currency
                    ' differs from the voucher currency in SMoney. Otherwise currency and rate are
                    ' cleared.
                    If DS.Tables("ACC_A").Rows(j - 1).Item("Money").ToString <> SMoney.Text Then
                        Read_ACC_Y_To_DataSet(DS.Tables("ACC_A").Rows(j - 1).Item("Money").ToString)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Emptying ACC_Y keeps the next lookup from appending to this one, so
                        ' Rows(0) always belongs to the current account.
                        DS.Tables("ACC_Y").Clear()
                    Else
                        ' Only columns 5 and 6 are blanked here; column 9 keeps whatever it held.
                        DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                    End If
                    ' A new row is inserted below and made current only when Named_After reports
                    ' true for position j. Otherwise the next account overwrites the same row.
                    If Named_After(DS.Tables("ACC_A"), j) Then
                        Row += 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                End If
                ' Keeps the form responsive while many accounts are copied.
                Application.DoEvents()
            Next
            ' DS.Clear empties every table in the shared DataSet, so the next Read_To_DataSet
            ' starts from nothing. SumNumbers then recomputes the totals over the filled rows.
            DS.Clear()
            SumNumbers(False)
        Else
            If i = 1 Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each R As DataGridViewRow In Frm.DG.SelectedRows
                    ' Column 0 of the picker's grid holds the account Number. CLng turns it into a
                    ' number before it is joined into the query text.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & CLng(Frm.DG.Item(0, R.Index).Value), "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                            DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Read_ACC_Y_To_DataSet(DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                                DS.Tables("ACC_Y").Clear()
                            Else
                                DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                            End If
                            ' i counts every processed selection, including ones skipped for
                            ' NoName or a missing row. With 3 selections, rows are inserted after
                            ' the 1st and 2nd but not after the 3rd, so no empty trailing row is
                            ' left.
                            If i < Frm.DG.SelectedRows.Count Then
                                Row += 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    ' Cleared per selection, so Rows(0) on the next pass is the next account's
                    ' row.
                    DS.Clear()
                    SumNumbers(False)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same two result paths as Activation_FrmAL1 but reads ACC_B into columns 12 and
    ''' 13. It does no currency lookup and does not recompute totals.
    ''' </summary>
    Private Sub Activation_FrmAL5(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        Dim Frm As New FrmALE5
        tCode = ttCode : tName = ttName
        i = Frm.ShowDialog(Me)
        If i = 6 Then
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", DS)
            For j As Integer = 1 To DS.Tables("ACC_B").Rows.Count
                If DS.Tables("ACC_B").Rows(j - 1).Item("NoName").ToString = False Then
                    DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(j - 1).Item("Code").ToString
                    DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(j - 1).Item("Name").ToString
                    If Named_After(DS.Tables("ACC_B"), j) Then
                        Row += 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                End If
                Application.DoEvents()
            Next
            DS.Clear()
        Else
            If i = 1 Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each R As DataGridViewRow In Frm.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & CLng(Frm.DG.Item(0, R.Index).Value), "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = False Then
                            DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                            DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                            If i < Frm.DG.SelectedRows.Count Then
                                Row += 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills DS table ACC_Y with the rows whose Money equals the given value, using whichever of
    ''' the three shared commands matches DatabaseType. For any other type nothing is filled.
    ''' Parameters are cleared before and after because the commands are reused. Access matches the
    ''' ? placeholder by position, so the parameter name there has no effect.
    ''' </summary>
    Private Sub Read_ACC_Y_To_DataSet(ByVal Money As String)
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = @Money"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Money", Money)
            Dim DA As New SqlDataAdapter(GSQLCmd)
            DA.Fill(DS, "ACC_Y")
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_Y] Where [Money] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Money", Money)
            Dim DA As New OleDbDataAdapter(AccessCmd)
            DA.Fill(DS, "ACC_Y")
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Money = @Money"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@Money", Money)
            Dim DA As New MySqlDataAdapter(MySQLCmd)
            DA.Fill(DS, "ACC_Y")
            MySQLCmd.Parameters.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Exits only when both Users_CheckL(51) and Users_CheckL(61) are false. SNumInv and the
    ''' current row's columns 2, 3, 12 and 13 are placed in gStr, tCode, tName, tGroup and tCodeR.
    ''' On OK, the chosen row's columns 2 and 0 go into grid columns 8 and 11.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(51) = False And Users_CheckL(61) = False Then Exit Sub
        Dim Frm As New FrmSLE1
        Row = DG.CurrentRow.Index
        gStr = SNumInv
        tCode = DG.Item(2, Row).Value : tName = DG.Item(3, Row).Value
        tGroup = DG.Item(12, Row).Value : tCodeR = DG.Item(13, Row).Value
        If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DG.Item(8, Row).Value = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            DG.Item(11, Row).Value = Frm.DG.Item(0, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Enter (13) and Escape (27) never open an editor. Column 5 edits through ACombo1 via
    ''' Activation_Item(1), column 14 through the date picker TDate via Activation_Item(3), and
    ''' every other column through Text1 via Activation_Item(2).
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
        ' F2 (code 113 with bF2Edit set) opens the editor with the cell's current value and
        ' moves the caret to the end; a typed q opens it empty like any other key.
        If Asc(KeyCode) = 113 And bF2Edit Then
            If Col = 5 Then
                Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
            ElseIf Col = 14 Then
                ' An empty date cell starts the picker at the voucher date in SDate.
                Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = DG.Item(Col, Row).Value
            Else
                Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
            End If
            ' The date picker is skipped because {End} would move within the date rather than to
            ' the end of text.
            If Col <> 14 Then SendKeys.Send("{End}")
        Else
            If Col = 5 Then
                Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
                ' The list is refreshed and emptied, then the pressed key is replayed so the first
                ' typed character lands in the new editor.
                SendKeys.Send(SendKeys_Text(KeyCode))
            ElseIf Col = 14 Then
                ' No key is replayed for the date column; the picker only opens on the cell's date
                ' or SDate.
                Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = DG.Item(Col, Row).Value
            Else
                Activation_Item(2) : Text1.Text = ""
                SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' When MR is true, currency, rate and the Journal Voucher label are first reset from the
    ''' user's defaults. The other header fields are always reset before the ACC_D record whose
    ''' Number equals NumRec is looked up.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            SolM.Text = Users_SolM1
            NoInv = "Journal Voucher"
            SMoney.Text = Users_Money1 : RMoney.Text = Users_RmzMoney1
        End If
        SP.Checked = False : Audit.Checked = False
        Note.Text = "" : NumInv = 0 : Send = False : BCode = 0 : SDate.Value = Now.Date
        NumB.Text = "" : SNumRec.Text = ""

        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            ' Values arrive as strings and rely on implicit conversion: "True"/"False" into
            ' Boolean check states and flags, date text into SDate.Value, and digits into BCode
            ' and NumInv.
            BCode = DS.Tables("ACC_D").Rows(0).Item("Code").ToString
            NoInv = DS.Tables("ACC_D").Rows(0).Item("NoInvE").ToString
            NumInv = DS.Tables("ACC_D").Rows(0).Item("NumInv").ToString
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            ' LRMoney and LSolM receive the same stored rate and SolM values as RMoney and SolM.
            LRMoney.Text = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString
            SP.Checked = DS.Tables("ACC_D").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
            Send = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            Me.Text = "Journal Voucher / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString
        Else
            ' With no stored record the voucher is treated as new. After Read_NumB_ACC_D is called
            ' with i and SNumRec.Text, i is shown as the number in NumB.
            Read_NumB_ACC_D("سند قيد", i, SNumRec.Text)
            NumB.Text = i
            Me.Text = "Journal Voucher / " & Users_UserName & " - New"
        End If
        DS.Clear()
        Majed()
        ' With MR true, Ref and SumNumbers always run. Otherwise they run only when
        ' Users_Check(24) is false.
        If MR = True Then
            Ref() : SumNumbers(False)
        Else
            If Users_Check(24) = False Then
                Ref()
                SumNumbers(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no ACC_D row with Code 0 has this NumRec text, or when the first such
    ''' row is the voucher now open. Example: SNumRec "15" found on Number 40 gives True when NumRec
    ''' is 40 and False when it is 41. For an unlisted DatabaseType, Ok is left unchanged.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 0 And [NumRec] = @NumRec"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is read. HasRows reports whether any row came back,
            ' whether or not Read succeeded.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed before the shared command is reused, since its connection is
            ' needed by later queries.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 0 And [NumRec] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 0 And NumRec = @NumRec"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub
End Class
