' Fills voucher grid rows from account-picker dialogs, opens an in-place editor for a grid cell,
' loads or resets the voucher card, and checks a typed record number against saved vouchers. The
' picker and cell-editing routines exchange data with the dialogs through shared fields set before
' ShowDialog, not through arguments. After the card is loaded, Majed, Ref and SumNumbers run in
' that order. Is_Older reports its result only through the shared Ok flag. Each routine runs under
' On Error Resume Next, so a failing step is skipped and the rest still runs.
Option Strict Off
Option Explicit On

Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' Users_CheckL(1) returning False ends the method before any dialog opens or any field
        ' changes.
        If Users_CheckL(1) = False Then Exit Sub
        Dim FrmALA As New FrmALA1

        ' The dialog receives the starting code and name through these shared fields.
        tCode = ttCode
        tName = ttName

        ' With Option Strict Off, the DialogResult is stored as an integer. 6 is Yes, meaning
        ' accounts were marked in the table, and 1 is OK, meaning rows were selected in the
        ' dialog's grid.
        i = FrmALA.ShowDialog(Me)

        If i = 6 Then
            ' The Row argument is replaced here, so filling always starts at the grid's current
            ' row.
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
            For i As Integer = 1 To DS.Tables("ACC_A").Rows.Count
                ' The NoName text is converted to Boolean under Option Strict Off. Only rows whose
                ' flag reads False are written, and skipped rows insert no new row.
                If DS.Tables("ACC_A").Rows(i - 1)("NoName").ToString = False Then

                    DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(i - 1)("Code").ToString
                    DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(i - 1)("Name").ToString

                    ' Columns 5, 6 and 9 are filled only when the account's currency differs from
                    ' the voucher's SMoney. Otherwise currency and rate are cleared.
                    If DS.Tables("ACC_A").Rows(i - 1)("Money").ToString <> SMoney.Text Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & _
                                        DS.Tables("ACC_A").Rows(i - 1)("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                            DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                            DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        End If
                        DS.Tables("ACC_Y").Clear()
                    Else
                        DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                    End If
                    ' A new grid row is inserted below only when Named_After returns True for this
                    ' position. The next account then lands on that row, and the current cell
                    ' follows it in the same column.
                    If Named_After(DS.Tables("ACC_A"), i) Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                End If
                Application.DoEvents()
            Next
            DS.Clear()

            ' Totals are recalculated once, after every marked account has been written.
            SumNumbers(False)
        ElseIf i = 1 Then
            ' From here i counts the selections handled, including ones whose lookup found no row.
            i = 0
            Row = DG.CurrentRow.Index
            For Each SelectedRow As DataGridViewRow In FrmALA.DG.SelectedRows
                ' Each selected dialog row's column 0 value is matched against the account's
                ' Number.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmALA.DG(0, SelectedRow.Index).Value, "ACC_A", DS)

                i += 1
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then

                        DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString

                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & _
                                            DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                        End If
                        ' A row is inserted only when more selections remain, so the last one adds
                        ' no empty row. For example, three selections starting at row 4 fill rows
                        ' 4, 5 and 6 and insert only rows 5 and 6.
                        If i < FrmALA.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                End If

                DS.Clear()

                ' Here totals are recalculated after every selection, not once at the end.
                SumNumbers(False)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Follows the same two result paths as Activation_FrmAL1 but reads ACC_B and writes only code
    ''' and name into columns 12 and 13. No currency columns are filled and no totals are
    ''' recalculated.
    ''' </summary>
    Private Sub Activation_FrmAL5(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        Dim FrmALA As New FrmALA5

        tCode = ttCode
        tName = ttName

        i = FrmALA.ShowDialog(Me)

        If i = 6 Then
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", DS)
            For i As Integer = 1 To DS.Tables("ACC_B").Rows.Count
                If DS.Tables("ACC_B").Rows(i - 1)("NoName").ToString = False Then

                    DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(i - 1)("Code").ToString
                    DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(i - 1)("Name").ToString

                    If Named_After(DS.Tables("ACC_B"), i) Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                End If
                Application.DoEvents()
            Next
            DS.Clear()

        ElseIf i = 1 Then
            i = 0
            Row = DG.CurrentRow.Index
            For Each SelectedRow As DataGridViewRow In FrmALA.DG.SelectedRows
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & FrmALA.DG(0, SelectedRow.Index).Value, "ACC_B", DS)

                i += 1
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then

                        DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                        DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString

                        If i < FrmALA.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If

                    End If
                    Application.DoEvents()
                End If

                DS.Clear()

            Next
        End If
    End Sub

    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' The dialog opens if either permission 51 or permission 61 passes. It is refused only
        ' when both fail.
        If Users_CheckL(51) = False And _
            Users_CheckL(61) = False Then Exit Sub
        Dim FrmSLA As New FrmSLA1
        ' The Row argument is replaced by the current grid row before anything is read from it.
        Row = DG.CurrentRow.Index

        ' The dialog receives the invoice number and the row's columns 2, 3, 12 and 13 through
        ' shared fields.
        gStr = SNumInv

        tCode = DG.Item(2, Row).Value
        tName = DG.Item(3, Row).Value

        tGroup = DG.Item(12, Row).Value
        tCodeR = DG.Item(13, Row).Value

        If FrmSLA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' On OK, column 2 of the dialog's current row goes to column 8, and its column 0 goes
            ' to column 11.
            DG.Item(8, Row).Value = FrmSLA.DG.Item(2, FrmSLA.DG.CurrentRow.Index).Value
            DG.Item(11, Row).Value = FrmSLA.DG.Item(0, FrmSLA.DG.CurrentRow.Index).Value

        End If

    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open an editor.
        If Asc(KeyCode) = 13 Or _
          Asc(KeyCode) = 27 Then
            Exit Sub
        End If

        ' F2 (code 113 with bF2Edit set) opens the editor holding the cell's current value, with
        ' the caret at its end. Any other key, a typed q too, opens it empty and replays the key
        ' as its first character.
        If Asc(KeyCode) = 113 And bF2Edit Then
            ' Column 5 edits through ACombo1 after Read_SMoney, column 14 through TDate, and every
            ' other column through Text1.
            If Col = 5 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(Col, Row).Value
            ElseIf Col = 14 Then
                Activation_Item(3)
                ' An empty date cell starts the editor at the voucher date SDate.
                If DG.Item(Col, Row).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG.Item(Col, Row).Value
                End If
            Else
                Activation_Item(2)
                Text1.Text = DG.Item(Col, Row).Value
            End If
            ' The date editor gets no End key, since the caret move applies only to the text
            ' editors.
            If Col <> 14 Then SendKeys.Send("{End}")
        Else
            If Col = 5 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = ""
                ' The typed key is replayed into the emptied editor. For column 14 nothing is
                ' replayed, and the editor simply shows the cell's date.
                SendKeys.Send(SendKeys_Text(KeyCode))
            ElseIf Col = 14 Then
                Activation_Item(3)
                If DG.Item(Col, Row).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG.Item(Col, Row).Value
                End If
            Else
                Activation_Item(2)
                Text1.Text = ""
                SendKeys.Send(SendKeys_Text(KeyCode))
                SendKeys.Send("{End}")
            End If

        End If
    End Sub

    ''' <summary>
    ''' When MR is True, currency fields and the voucher type start from the user's defaults before
    ''' loading. Both paths then clear the card and load the ACC_D record whose Number equals
    ''' NumRec. When no record is found, a new number is issued instead.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            SolM.Text = Users_SolM1
            NoInv = "سند قيد"
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1

        End If
        SP.Checked = False
        Audit.Checked = False
        Note.Text = ""
        ' These shared values are reset so that nothing from a previously shown voucher remains if
        ' no record is found.
        NumInv = Nothing
        Send = Nothing
        BCode = Nothing
        SDate.Value = Now.Date
        NumB.Text = ""
        SNumRec.Text = ""

        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count > 0 Then

            BCode = DS.Tables("ACC_D").Rows(0)("Code").ToString
            NoInv = DS.Tables("ACC_D").Rows(0)("NoInv").ToString
            NumInv = DS.Tables("ACC_D").Rows(0)("NumInv").ToString
            NumB.Text = DS.Tables("ACC_D").Rows(0)("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D").Rows(0)("NumRec").ToString

            ' The stored text is converted to a date on assignment. SP and Audit below are
            ' likewise converted from text to Boolean.
            SDate.Value = DS.Tables("ACC_D").Rows(0)("Date").ToString

            SMoney.Text = DS.Tables("ACC_D").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("ACC_D").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0)("SolM").ToString

            ' The saved rate and sol values are also copied to the LRMoney and LSolM labels.
            LRMoney.Text = DS.Tables("ACC_D").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_D").Rows(0)("SolM").ToString

            Note.Text = DS.Tables("ACC_D").Rows(0)("Note").ToString
            Maden.Text = DS.Tables("ACC_D").Rows(0)("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0)("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0)("Betwen").ToString

            SP.Checked = DS.Tables("ACC_D").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0)("Audit").ToString
            Send = DS.Tables("ACC_D").Rows(0)("Send").ToString

            ' The title shows the user name saved with the record.
            Me.Text = "سند القيد / " & DS.Tables("ACC_D").Rows(0)("UserName").ToString
        Else
            ' For a new voucher, i receives the next number for this voucher type, which then goes
            ' into NumB.
            Read_NumB_ACC_D("سند قيد", i, SNumRec.Text)
            NumB.Text = i
            Me.Text = "سند القيد / " & Users_UserName & " - جديد"
        End If
        DS.Clear()

        Majed()

        ' On a full reset, references and totals are always refreshed. Otherwise they are
        ' refreshed only when Users_Check(24) returns False.
        If MR = True Then
            Ref()

            SumNumbers(False)
        Else
            If Users_Check(24) = False Then
                Ref()

                SumNumbers(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no voucher with Code 0 uses the typed SNumRec, or when the voucher
    ''' found is the one open now (same NumRec). Ok becomes False when another voucher already holds
    ''' it. For example, with NumRec 15 and a match whose Number is 22, Ok is False. Only the first
    ''' matching row is read.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 0 And [NumRec] = @NumRec"
            ' Parameters are cleared before binding and again right after executing, so the shared
            ' command holds no stale values for its next use.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            GDR = GSQLCmd.ExecuteReader
            GSQLCmd.Parameters.Clear()
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            ElseIf GDR("Number") = NumRec Then
                Ok = True
            ElseIf GDR("Number") <> NumRec Then
                Ok = False
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds placeholders by position, so the parameter name added below does not
            ' affect matching.
            AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 0 And [NumRec] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessCmd.Parameters.Clear()
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            ElseIf AccessDR("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch runs the same query and comparison, only with unbracketed names.
            MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 0 And NumRec = @NumRec"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            MyDR = MySQLCmd.ExecuteReader
            MySQLCmd.Parameters.Clear()
            MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            ElseIf MyDR("Number") = NumRec Then
                Ok = True
            ElseIf MyDR("Number") <> NumRec Then
                Ok = False
            End If
            MyDR.Close()
        End If

    End Sub

End Class
