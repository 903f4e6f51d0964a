' Lets the user pick accounts, cost entries and invoice references into the voucher grid DG, edit
' grid cells through separate editor controls, load a voucher header, and check that a voucher
' number is not taken. The picker routines open a dialog after placing context in the shared
' fields tCode, tName, gStr, tGroup and tCodeR. When the dialog closes, they write the chosen rows
' into fixed DG columns, inserting a new grid row under each filled one except the last. Fill_Card
' and Is_Older both work from the shared record number NumRec, and the shared DataSet DS is
' cleared after every use.
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form



    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)

        ' Errors are ignored, so a failed query or a missing row leaves the grid partly filled
        ' without any message.
        On Error Resume Next

        ' Stops when permission 1 is missing.
        If Users_CheckL(1) = False Then Exit Sub

        Dim FrmOpen As New FrmALE1

        ' The context goes into shared fields before ShowDialog, so it is in place while the
        ' picker runs.
        tCode = ttCode

        tName = ttName

        i = FrmOpen.ShowDialog(Me)

        ' Yes means the picker flagged its choices in ACC_A with SSelect = 'X'; OK means the
        ' choices are the rows selected in the picker's own grid.
        If i = DialogResult.Yes Then

            Row = DG.CurrentRow.Index

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)

            Dim n As Integer

            ' The loop counts from 1 because Named_After takes the 1-based position. Rows whose
            ' NoName reads True are skipped and use up no grid row.
            For n = 1 To DS.Tables("ACC_A").Rows.Count

                If DS.Tables("ACC_A").Rows(n - 1)("NoName").ToString = False Then

                    DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(n - 1)("Code").ToString

                    DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(n - 1)("Name").ToString

                    ' Currency columns 5, 6 and 9 are set only when the account's currency differs
                    ' from the voucher's. Otherwise currency and rate are cleared.
                    If DS.Tables("ACC_A").Rows(n - 1)("Money").ToString <> SMoney.Text Then

                        ' Looks up the account's currency in ACC_Y and copies that row's Money,
                        ' SolM and RMoney into columns 5, 6 and 9.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" _
                                        & DS.Tables("ACC_A").Rows(n - 1)("Money").ToString & "'", "ACC_Y", DS)

                        If DS.Tables("ACC_Y").Rows.Count > 0 Then

                            DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString

                            DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString

                            DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString

                        End If

                        ' Emptying ACC_Y after each lookup means the next account's Rows(0) starts
                        ' from an empty table.
                        DS.Tables("ACC_Y").Clear()

                    Else
                        DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                    End If

                    ' A blank row is inserted under the filled one only when Named_After reports
                    ' true. The current cell then moves down, staying in the same column, so the
                    ' next account fills the new row.
                    If Named_After(DS.Tables("ACC_A"), n) Then

                        Row += 1

                        DG.Rows.Insert(Row)

                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)

                    End If

                End If

                ' Lets the grid repaint while a long selection is written out.
                System.Windows.Forms.Application.DoEvents()

            Next

            DS.Clear()

            SumNumbers(False)

            Exit Sub

        ElseIf i = DialogResult.OK Then

            ' i is reused to count the selected rows already handled. For example, with 3 selected
            ' rows, new grid rows are inserted after the 1st and 2nd only, so no blank row is left
            ' after the last one.
            i = 0

            Row = DG.CurrentRow.Index

            Dim Row1 As DataGridViewRow

            For Each Row1 In FrmOpen.DG.SelectedRows

                ' The Number from column 0 of the picker row is joined into the SQL without
                ' quotes, so it is treated as a numeric key.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmOpen.DG.Item(0, Row1.Index).Value, "ACC_A", DS)

                i += 1

                If DS.Tables("ACC_A").Rows.Count > 0 Then

                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then

                        DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString

                        DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString

                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then

                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" _
                                            & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)

                            If DS.Tables("ACC_Y").Rows.Count > 0 Then

                                DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString

                                DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString

                                DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString

                            End If

                            DS.Tables("ACC_Y").Clear()

                        Else
                            DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                        End If

                        If i < FrmOpen.DG.SelectedRows.Count Then

                            Row += 1

                            DG.Rows.Insert(Row)

                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)

                        End If

                    End If

                    System.Windows.Forms.Application.DoEvents()

                End If

                ' DS is cleared on every pass, so each lookup by Number reads into empty tables.
                ' Totals are recomputed after each account.
                DS.Clear()

                SumNumbers(False)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Works like Activation_FrmAL1 but for table ACC_B. It writes Code and Name into columns 12
    ''' and 13 and has no currency handling and no SumNumbers call.
    ''' </summary>
    Private Sub Activation_FrmAL5(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)

        On Error Resume Next

        If Users_CheckL(1) = False Then Exit Sub

        Dim FrmOpen As New FrmALE5

        tCode = ttCode

        tName = ttName

        i = FrmOpen.ShowDialog(Me)

        If i = DialogResult.Yes Then

            Row = DG.CurrentRow.Index

            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", DS)

            Dim n As Integer

            For n = 1 To DS.Tables("ACC_B").Rows.Count

                If DS.Tables("ACC_B").Rows(n - 1)("NoName").ToString = False Then

                    DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(n - 1)("Code").ToString

                    DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(n - 1)("Name").ToString

                    If Named_After(DS.Tables("ACC_B"), n) Then

                        Row += 1

                        DG.Rows.Insert(Row)

                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)

                    End If

                End If

                System.Windows.Forms.Application.DoEvents()

            Next

            DS.Clear()

            Exit Sub

        ElseIf i = DialogResult.OK Then

            i = 0

            Row = DG.CurrentRow.Index

            Dim Row1 As DataGridViewRow

            For Each Row1 In FrmOpen.DG.SelectedRows

                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & FrmOpen.DG.Item(0, Row1.Index).Value, "ACC_B", DS)

                i += 1

                If DS.Tables("ACC_B").Rows.Count > 0 Then

                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString = False Then

                        DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString

                        DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString

                        If i < FrmOpen.DG.SelectedRows.Count Then

                            Row += 1

                            DG.Rows.Insert(Row)

                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)

                        End If

                    End If

                    System.Windows.Forms.Application.DoEvents()

                End If

                DS.Clear()

            Next

        End If

    End Sub

    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)

        On Error Resume Next

        ' The invoice picker opens if either permission 51 or permission 61 is granted.
        If Not (Users_CheckL(51) Or Users_CheckL(61)) Then Exit Sub

        Dim FrmOpen As New FrmSLE1

        Row = DG.CurrentRow.Index

        ' The invoice number and the current row's columns 2, 3, 12 and 13 go into the shared
        ' fields before the dialog opens.
        gStr = SNumInv

        tCode = DG.Item(2, Row).Value

        tName = DG.Item(3, Row).Value

        tGroup = DG.Item(12, Row).Value

        tCodeR = DG.Item(13, Row).Value

        ' On OK, column 2 of the picker's current row is copied to DG column 8 and its column 0 to
        ' DG column 11.
        If FrmOpen.ShowDialog(Me) = DialogResult.OK Then

            DG.Item(8, Row).Value = FrmOpen.DG.Item(2, FrmOpen.DG.CurrentRow.Index).Value

            DG.Item(11, Row).Value = FrmOpen.DG.Item(0, FrmOpen.DG.CurrentRow.Index).Value

        End If

    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Opens the editor control that fits column Col. Column 5 uses the currency combo ACombo1
    ''' (after Read_SMoney fills it), column 14 uses the date picker TDate, and every other column
    ''' uses Text1. Activation_Item is called with 1, 3 or 2 for these in that order.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        ' Enter (13) and Escape (27) open no editor.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

            ' F2 (code 113 with bF2Edit set) opens the editor holding the cell's current value.
            ' Any other key, a typed q too, opens it empty and replays that key into it.
            If Asc(KeyCode) = 113 And bF2Edit Then

                If Col = 5 Then

                    Read_SMoney(ACombo1)

                    Activation_Item(1)

                    ACombo1.Text = DG.Item(Col, Row).Value

                Else

                    If Col = 14 Then

                        Activation_Item(3)

                        ' An empty date cell starts at the voucher date SDate instead of the
                        ' cell's value.
                        If DG.Item(Col, Row).Value = "" Then

                            TDate.Value = SDate.Value

                        Else

                            TDate.Value = DG.Item(Col, Row).Value

                        End If

                    Else

                        Activation_Item(2)

                        Text1.Text = DG.Item(Col, Row).Value

                    End If

                End If

                ' Moves the caret to the end of the loaded text, so editing continues after the
                ' existing value. The date picker gets no End key.
                If Col <> 14 Then SendKeys.Send("{End}")

            Else

                If Col = 5 Then

                    Read_SMoney(ACombo1)

                    Activation_Item(1)

                    ACombo1.Text = ""

                    ' Replays the key that started editing into the now empty editor. For example,
                    ' typing 7 in column 4 opens Text1 empty, sends 7 and then End, so the cell's
                    ' old value is replaced by 7.
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))

                Else

                    ' For the date column a typed key is not replayed; the picker only shows the
                    ' cell's date or SDate.
                    If Col = 14 Then

                        Activation_Item(3)

                        If DG.Item(Col, Row).Value = "" Then

                            TDate.Value = SDate.Value

                        Else

                            TDate.Value = DG.Item(Col, Row).Value

                        End If

                    Else

                        Activation_Item(2)

                        Text1.Text = ""

                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))

                        System.Windows.Forms.SendKeys.Send("{End}")

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' MR = True first resets the header's currency, rate and default account from the user's
    ''' defaults. Fields are then cleared and reloaded from the ACC_D record whose Number equals
    ''' NumRec, and values from the record override the defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)

        On Error Resume Next

        If MR = True Then

            SolM.Text = Users_SolM1

            CodeD.Text = Users_Code1

            NameD.Text = Users_Name1

            SMoney.Text = Users_Money1

            RMoney.Text = Users_RmzMoney1

        End If

        SDate.Value = Now.Date

        NumB.Text = ""

        SP.Checked = False

        Audit.Checked = False

        Note.Text = ""

        Send = False

        SNumRec.Text = ""

        ' NumRec is joined into the SQL as a number, and at most the first matching row is used.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)

        If DS.Tables("ACC_D").Rows.Count > 0 Then

            NumB.Text = DS.Tables("ACC_D").Rows(0)("NumB").ToString

            SNumRec.Text = DS.Tables("ACC_D").Rows(0)("NumRec").ToString

            ' CDate converts the stored date text, so an unreadable value leaves SDate at today
            ' because errors are ignored.
            SDate.Value = CDate(DS.Tables("ACC_D").Rows(0)("Date").ToString)

            SMoney.Text = DS.Tables("ACC_D").Rows(0)("Money").ToString

            RMoney.Text = DS.Tables("ACC_D").Rows(0)("RMoney").ToString

            SolM.Text = DS.Tables("ACC_D").Rows(0)("SolM").ToString

            LRMoney.Text = DS.Tables("ACC_D").Rows(0)("RMoney").ToString

            LSolM.Text = DS.Tables("ACC_D").Rows(0)("SolM").ToString

            Note.Text = DS.Tables("ACC_D").Rows(0)("Note").ToString

            Maden.Text = DS.Tables("ACC_D").Rows(0)("Maden").ToString

            Daen.Text = DS.Tables("ACC_D").Rows(0)("Daen").ToString

            Betwen.Text = DS.Tables("ACC_D").Rows(0)("Betwen").ToString

            SP.Checked = DS.Tables("ACC_D").Rows(0)("SP").ToString

            Audit.Checked = DS.Tables("ACC_D").Rows(0)("Audit").ToString

            Send = DS.Tables("ACC_D").Rows(0)("Send").ToString

            CodeD.Text = DS.Tables("ACC_D").Rows(0)("CodeD").ToString

            NameD.Text = DS.Tables("ACC_D").Rows(0)("NameD").ToString

            NumCodeD = DS.Tables("ACC_D").Rows(0)("NumCodeD").ToString

            ' The title shows the user name stored on the record.
            Me.Text = "Cash Voucher / " & DS.Tables("ACC_D").Rows(0)("UserName").ToString

        Else

            ' No record exists, so a new voucher number is asked for under this voucher type. It
            ' comes back through i and SNumRec.Text and is shown in NumB.
            Read_NumB_ACC_D("سند نقدي", i, SNumRec.Text)

            NumB.Text = i

            Me.Text = "Cach Voucher / " & Users_UserName & " - New"

        End If

        DS.Clear()

        ' Majed runs in both cases, before any refresh.
        Majed()

        If MR = True Then

            Ref()

            SumNumbers(False)

            Exit Sub

        Else

            ' For an existing voucher (MR = False), Ref and SumNumbers run only when check 24 is
            ' not granted.
            If Users_Check(24) = False Then

                Ref()

                SumNumbers(False)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Ok to show whether the voucher number in SNumRec is free for the current record. Among
    ''' ACC_D rows with Code = 1, no match or a match whose Number equals NumRec counts as free. A
    ''' match on another record sets Ok to False. Each database type runs the same query through its
    ''' own command and reader.
    ''' </summary>
    Private Sub Is_Older()

        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 1 And [NumRec] = @NumRec"

            ' Clearing the parameters before adding keeps values left from an earlier use of the
            ' shared command out of this query. Clearing again after ExecuteReader leaves the
            ' command empty for the next caller.
            GSQLCmd.Parameters.Clear()

            GSQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)

            GDR = GSQLCmd.ExecuteReader

            GSQLCmd.Parameters.Clear()

            GDR.Read()

            If GDR.HasRows = False Then

                ' Ok becomes True only if no error is pending. When an error is pending, Ok is not
                ' assigned and keeps its earlier value.
                If Err.Number = 0 Then Ok = True

            Else

                If GDR("Number") = NumRec Then

                    If Err.Number = 0 Then Ok = True

                ElseIf GDR("Number") <> NumRec Then

                    Ok = False

                End If

            End If

            ' The reader is closed so the shared command and connection can run other commands
            ' afterwards.
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            ' The Access branch uses the same rule and parameter handling as the SQL Server
            ' branch.
            AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 1 And [NumRec] = @NumRec"

            AccessCmd.Parameters.Clear()

            AccessCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)

            AccessDR = AccessCmd.ExecuteReader()

            AccessCmd.Parameters.Clear()

            AccessDR.Read()

            If AccessDR.HasRows = False Then

                If Err.Number = 0 Then Ok = True

            Else

                If AccessDR("Number") = NumRec Then

                    If Err.Number = 0 Then Ok = True

                ElseIf AccessDR("Number") <> NumRec Then

                    Ok = False

                End If

            End If

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' In the MySQL query the names are not bracketed; the filter and the checks that
            ' follow are the same.
            MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 1 And NumRec = @NumRec"

            MySQLCmd.Parameters.Clear()

            MySQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)

            MyDR = MySQLCmd.ExecuteReader

            MySQLCmd.Parameters.Clear()

            MyDR.Read()

            If MyDR.HasRows = False Then

                If Err.Number = 0 Then Ok = True

            Else

                If MyDR("Number") = NumRec Then

                    If Err.Number = 0 Then Ok = True

                ElseIf MyDR("Number") <> NumRec Then

                    Ok = False

                End If

            End If

            MyDR.Close()

        End If

    End Sub

End Class
