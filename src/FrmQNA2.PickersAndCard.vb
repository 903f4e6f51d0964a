' Fills rows of the voucher grid DG from account pickers, and loads or starts the voucher header
' from table ACC_D. The picker routines set shared fields such as tCode and tName and open a
' dialog. They then copy the code and name of each chosen account into fixed grid columns, and for
' ACC_A also its currency details, inserting rows so that several chosen accounts land in
' consecutive rows. pEditGrid sends a keystroke in a grid cell to a combo box, a text box or a
' date picker, chosen by column. Fill_Card reads the header for record NumRec, and Is_Older sets
' Ok by checking whether another Code 1 record already uses the entered NumRec.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

#Region " الإجراءات "


    ''' <summary>
    ''' Fills grid columns 2 and 3 (and 5, 6, 9 for foreign-currency accounts) from the ACC_A
    ''' picker, starting at the current grid row; the Row argument is replaced by
    ''' DG.CurrentRow.Index before use. The shared fields tCode and tName are set before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim FrmR1 As New FrmALA1
            tCode = ttCode
            tName = ttName
            i = FrmR1.ShowDialog(Me)
            ' The dialog result is compared as a number: 6 is DialogResult.Yes and 1 is
            ' DialogResult.OK, so the two branches handle two different ways of closing the
            ' picker.
            If i = 6 Then
                Row = DG.CurrentRow.Index
                ' In the Yes path, every ACC_A row flagged SSelect = 'X' is taken in Code order,
                ' rather than the rows selected in the dialog grid.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
                For c As Integer = 1 To DS.Tables("ACC_A").Rows.Count
                    ' Rows whose NoName is true are skipped without using a grid row, so they
                    ' leave no gap in the grid.
                    If DS.Tables("ACC_A").Rows(c - 1).Item("NoName").ToString = False Then
                        DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(c - 1).Item("Code").ToString
                        DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(c - 1).Item("Name").ToString

                        ' Currency, rate and currency symbol (columns 5, 6, 9) are filled only
                        ' when the account's currency differs from the voucher currency. Otherwise
                        ' currency and rate are cleared.
                        If DS.Tables("ACC_A").Rows(c - 1).Item("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(c - 1).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString

                                DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                        End If
                        ' A new row is inserted below, and made current, only when Named_After
                        ' returns true for position c, so that the next account is written into a
                        ' fresh row instead of overwriting this one.
                        If Named_After(DS.Tables("ACC_A"), c) Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    ' DoEvents lets the grid repaint and the UI respond while a long selection is
                    ' copied row by row.
                    Application.DoEvents()
                Next
                ' Clearing the whole DataSet empties both ACC_A and ACC_Y, so the next read into
                ' them starts empty.
                DS.Clear()
                SumNumbers(False)
            ElseIf i = 1 Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each Rw As DataGridViewRow In FrmR1.DG.SelectedRows
                    ' Each selected dialog row is looked up by the Number in its column 0, and
                    ' only one ACC_A row is expected back.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmR1.DG.Item(0, Rw.Index).Value, "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                            DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            DG.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    DG.Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    DG.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString

                                    DG.Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                                DS.Tables("ACC_Y").Clear()
                            Else
                                DG.Item(5, Row).Value = "" : DG.Item(6, Row).Value = ""
                            End If
                            ' A row is inserted after every account except the last. With three
                            ' selected rows and the current row at 4, accounts fill rows 4, 5 and
                            ' 6, and insertions happen only after the first two.
                            If i < FrmR1.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                    ' In this path SumNumbers(False) runs once for each selected row, while the
                    ' Yes path calls it once after the loop.
                    SumNumbers(False)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same picker flow as Activation_FrmAL1, but for table ACC_B: code and name go into columns 12
    ''' and 13, with no currency lookup and no SumNumbers call.
    ''' </summary>
    Private Sub Activation_FrmAL5(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim FrmR1 As New FrmALA5
            tCode = ttCode
            tName = ttName
            i = FrmR1.ShowDialog(Me)

            If i = 6 Then
                Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", DS)
                For c As Integer = 1 To DS.Tables("ACC_B").Rows.Count
                    If DS.Tables("ACC_B").Rows(c - 1).Item("NoName").ToString = False Then
                        DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(c - 1).Item("Code").ToString
                        DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(c - 1).Item("Name").ToString

                        If Named_After(DS.Tables("ACC_B"), c) Then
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
                For Each Rw As DataGridViewRow In FrmR1.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & FrmR1.DG.Item(0, Rw.Index).Value, "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = False Then
                            DG.Item(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                            DG.Item(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                            If i < FrmR1.DG.SelectedRows.Count Then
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
        End If
    End Sub
    ''' <summary>
    ''' Available when either permission check 51 or 61 passes. It passes the current row's columns
    ''' 2, 3, 12 and 13 to the dialog through shared fields, together with SNumInv in gStr; the Row
    ''' argument is overwritten.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(51) = True Or Users_CheckL(61) = True Then
            Dim FormB As New FrmSLA1
            Row = DG.CurrentRow.Index
            gStr = SNumInv
            tCode = DG.Item(2, Row).Value
            tName = DG.Item(3, Row).Value
            tGroup = DG.Item(12, Row).Value
            tCodeR = DG.Item(13, Row).Value
            ' Only an OK result writes back. Column 8 takes column 2 of the dialog's current row,
            ' and column 11 takes its column 0.
            If FormB.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG.Item(8, Row).Value = FormB.DG.Item(2, FormB.DG.CurrentRow.Index).Value
                DG.Item(11, Row).Value = FormB.DG.Item(0, FormB.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Opens an inline editor over cell (Col, Row). Column 5 uses ACombo1 filled by Read_SMoney,
    ''' column 14 uses the date picker TDate, and every other column uses Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape open no editor at all.
        If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
            ' With F2 and bF2Edit set, the editor opens holding the cell's current value.
            ' Otherwise the key is treated as typed text that starts a fresh entry.
            If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                If Col = 5 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 14 Then
                    Activation_Item(3)
                    ' An empty date cell opens the picker on the voucher date SDate rather than on
                    ' an empty value.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret past the loaded text so editing continues at its end; the
                ' date picker gets no keystrokes.
                If Col <> 14 Then SendKeys.Send("{End}")
            Else
                ' Typed-key path: the editor is cleared and the pressed character is sent into it,
                ' so that character becomes the first one of the new value.
                If Col = 5 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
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
        End If
    End Sub

    ''' <summary>
    ''' Resets the header controls, then loads record NumRec from ACC_D if it exists. When it does
    ''' not, a new NumB is generated. MR True first restores the user's default currency, rate,
    ''' symbol and account.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then SolM.Text = Users_SolM1 : CodeD.Text = Users_Code1 : NameD.Text = Users_Name1 : SMoney.Text = Users_Money1 : RMoney.Text = Users_RmzMoney1
        SDate.Value = Now.Date
        NumB.Text = "" : SP.Checked = False : Audit.Checked = False
        Note.Text = ""
        Send = False
        SNumRec.Text = ""

        ' When NumRec matches no row, the Else branch treats the voucher as new.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString

            LRMoney.Text = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString

            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString
            ' The SP, Audit and Send flags are assigned from their stored text, so the stored
            ' values must convert to Boolean.
            SP.Checked = DS.Tables("ACC_D").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString

            Send = DS.Tables("ACC_D").Rows(0).Item("Send").ToString

            CodeD.Text = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString

            Me.Text = "سند نقدي يومي / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString

        Else
            ' NumB.Text takes whatever value i holds after Read_NumB_ACC_D returns, and the title
            ' is marked as new for the current user.
            Read_NumB_ACC_D("سند نقدي", i, SNumRec.Text)
            NumB.Text = i
            Me.Text = "سند نقدي يومي / " & Users_UserName & " - جديد"
        End If
        DS.Clear()
        Majed()
        ' Ref and SumNumbers run whenever MR is True. When MR is False, they run only if the
        ' Users_Check(24) test returns False.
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
    ''' Sets Ok by looking for an ACC_D row with Code 1 and the entered NumRec. Ok becomes True when
    ''' there is no such row or the row found is this record, and False when the row belongs to
    ''' another record. Only the first match is read.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 1 And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Not GDR.HasRows Then
                ' Ok is set True only while Err.Number is 0; if an earlier statement raised an
                ' error, Ok keeps its previous value.
                If Err.Number = 0 Then Ok = True
            Else
                If GDR("Number") = NumRec Then
                    If Err.Number = 0 Then Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 1 And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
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
            ' MySQL treats the backslash as an escape character inside string literals, so
            ' backslashes are doubled here as well as quotes.
            MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 1 And NumRec = '" & Replace(Replace(SNumRec.Text, "\", "\\"), "'", "''") & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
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
#End Region
End Class
