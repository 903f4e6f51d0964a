' Drives the rights-based setup and input checks of the FrmBNE1 form. Majed shows or enables each
' button, price field, purchase field and balance field from Users_CheckL and New_Edit lookups,
' and also looks at NumRec and FileName. SumNumbers totals column 8 of the DG2 grid into Pur06 or
' Pur16 and works out the other field from NumType. Is_Older checks the code and both serials
' against Stock_A, using whichever SQL Server, Access or MySQL command object matches
' DatabaseType. It reports through the shared fields Ok, Oky1 and Oky2 rather than a return value,
' so callers read those fields after it returns.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each Enabled or Visible setting is overwritten from a rights lookup, so calling this again
    ''' after NumRec or FileName changes brings the form back in line with the user's rights.
    ''' </summary>
    Private Sub Majed()


        CmdSave.Enabled = New_Edit(3)
        CmdNew.Enabled = Users_CheckL(13)

        ' When NumRec is zero or less, these four buttons are disabled whatever the user's rights
        ' are; print and barcode share right 15.
        If NumRec > 0 Then
            CmdPrint.Enabled = Users_CheckL(15)
            CmdPrice.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            CmdMove.Enabled = Users_CheckL(161)
            CmdBarCode.Enabled = Users_CheckL(15)
        Else
            CmdPrint.Enabled = False
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
            CmdBarCode.Enabled = False
        End If

        ' All sale fields follow right 18 and all purchase fields below follow right 17, so one
        ' lookup decides each group as a whole.
        Sale01.Visible = Users_CheckL(18)
        Sale02.Visible = Users_CheckL(18)
        Sale03.Visible = Users_CheckL(18)
        Sale04.Visible = Users_CheckL(18)
        Sale05.Visible = Users_CheckL(18)
        Sale06.Visible = Users_CheckL(18)

        Sale11.Visible = Users_CheckL(18)
        Sale12.Visible = Users_CheckL(18)
        Sale13.Visible = Users_CheckL(18)
        Sale14.Visible = Users_CheckL(18)
        Sale15.Visible = Users_CheckL(18)
        Sale16.Visible = Users_CheckL(18)

        LSale1.Visible = Users_CheckL(18)
        OSale1.Visible = Users_CheckL(18)
        WSale1.Visible = Users_CheckL(18)
        ASale1.Visible = Users_CheckL(18)

        LSale2.Visible = Users_CheckL(18)
        OSale2.Visible = Users_CheckL(18)
        WSale2.Visible = Users_CheckL(18)
        ASale2.Visible = Users_CheckL(18)

        Pur01.Visible = Users_CheckL(17)
        Pur02.Visible = Users_CheckL(17)
        Pur03.Visible = Users_CheckL(17)
        Pur04.Visible = Users_CheckL(17)
        Pur05.Visible = Users_CheckL(17)
        Pur06.Visible = Users_CheckL(17)

        Pur11.Visible = Users_CheckL(17)
        Pur12.Visible = Users_CheckL(17)
        Pur13.Visible = Users_CheckL(17)
        Pur14.Visible = Users_CheckL(17)
        Pur15.Visible = Users_CheckL(17)
        Pur16.Visible = Users_CheckL(17)

        PurF11.Visible = Users_CheckL(17)
        PurF12.Visible = Users_CheckL(17)
        PurF21.Visible = Users_CheckL(17)
        PurF22.Visible = Users_CheckL(17)

        SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' Every balance field, and the DG1 grid further down, follows Balance_Stock together.
        FNum1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)
        FNum2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        NumIn1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)
        NumIn2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        NumOut1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)
        NumOut2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        NumNow1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)
        NumNow2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        ' Unlike the other pairs, these two split: Rased1 follows the purchase right 17 and Rased2
        ' the sale right 18.
        Rased1.Visible = Users_CheckL(17)
        Rased2.Visible = Users_CheckL(18)

        ' Delete is only switched off here, when FileName is empty; with a FileName set, its
        ' earlier Enabled state is left unchanged.
        If FileName = "" Then
            Cmd_Del.Enabled = False
        End If

        DG1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        Style.Visible = Users_CheckL(19)

    End Sub
    ''' <summary>
    ''' When Gather is checked, adds column 8 of every DG2 row into Pur06 or Pur16, depending on
    ''' DefType1, then derives the other field through NumType and numbers the row headers.
    ''' </summary>
    Private Sub SumNumbers()

        ' Any runtime error is skipped and execution goes on at the next statement, so a bad cell
        ' can leave the totals partly built instead of raising.
        On Error Resume Next

        Dim I As Integer

        ' With Gather unchecked, nothing changes, including any earlier Pur06 and Pur16 values.
        If Gather.Checked = True Then
            Pur06.Text = 0
            Pur16.Text = 0

            ' Val gives 0 for empty or non-numeric text, so this turns such a NumType into 1 and
            ' keeps the division below from dividing by zero.
            If Val(NumType.Text) = 0 Then NumType.Text = 1

            ' Both totals were reset to 0 above, so an empty grid leaves them at 0.
            If DG2.RowCount > 0 Then

                For I = 0 To DG2.RowCount - 1

                    If DefType1.Checked = True Then
                        Pur06.Text = Val(Pur06.Text) + Val(DG2.Item(8, I).Value)
                    Else
                        Pur16.Text = Val(Pur16.Text) + Val(DG2.Item(8, I).Value)
                    End If

                    ' Row headers show 1-based positions, so the first row reads 1.
                    DG2.Rows(I).HeaderCell.Value = (I + 1).ToString

                Next

                ' Example: column 8 values 10 and 20 with NumType 4 give Pur06 30 and Pur16 7.5
                ' when DefType1 is checked; otherwise they give Pur16 30 and Pur06 120, rounded to
                ' Users_Digits.
                If DefType1.Checked = True Then
                    Pur16.Text = Math.Round(Val(Pur06.Text) / Val(NumType.Text), Users_Digits)
                Else
                    Pur06.Text = Math.Round(Val(Pur16.Text) * Val(NumType.Text), Users_Digits)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Ok to False when the code in SCode belongs to a Stock_A row whose Number differs from
    ''' NumRec. It sets Oky1 and Oky2 the same way when Serial1 or Serial2 is found in either serial
    ''' column of another row.
    ''' </summary>
    Private Sub Is_Older()

        ' A failing query or read jumps to Failed, which sets every flag to False.
        On Error GoTo Failed

        ' All three flags start True, so a check that is skipped counts as passed; if DatabaseType
        ' matches none of the three branches, no query runs and all three stay True.
        Ok = True
        Oky1 = True
        Oky2 = True

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The command objects are shared, so parameters are cleared before and after each
            ' query to keep leftover values from binding to the next one.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] From [Stock_A] Where [Code] = @Code"
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first row, and HasRows tells whether any row matched; only that
            ' first row's Number is compared. Example: a code stored on record 7 while NumRec is 5
            ' gives Ok False.
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Code] = ?"
            AccessCmd.Parameters.AddWithValue("?", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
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
            MySQLCmd.Parameters.Clear()
            MySQLCmd.CommandText = "Select Number From Stock_A Where Code = @Code"
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = False Then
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

        ' Serial1 is looked up only when the code passed and Serial1 is not empty; an empty
        ' Serial1 leaves Oky1 True.
        If Ok = True And Serial1.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = @Serial OR [Serial2] = @Serial"
                GSQLCmd.Parameters.AddWithValue("@Serial", Serial1.Text)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    Oky1 = True
                Else
                    If GDR.Item("Number") = NumRec Then
                        Oky1 = True
                    ElseIf GDR.Item("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                ' The serial value is added twice because OleDb binds ? placeholders by position,
                ' one value for each ?, unlike the named @Serial used by the other two providers.
                AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = ? OR [Serial2] = ?"
                AccessCmd.Parameters.AddWithValue("?", Serial1.Text)
                AccessCmd.Parameters.AddWithValue("?", Serial1.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    Oky1 = True
                Else
                    If AccessDR.Item("Number") = NumRec Then
                        Oky1 = True
                    ElseIf AccessDR.Item("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.Parameters.Clear()
                MySQLCmd.CommandText = "Select Number From Stock_A Where Serial1 = @Serial OR Serial2 = @Serial"
                MySQLCmd.Parameters.AddWithValue("@Serial", Serial1.Text)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = False Then
                    Oky1 = True
                Else
                    If MyDR.Item("Number") = NumRec Then
                        Oky1 = True
                    ElseIf MyDR.Item("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
        End If


        ' Serial2 is checked only after both earlier checks pass. A duplicate code therefore stops
        ' both serial checks, and Oky1 and Oky2 stay True; only Ok shows the conflict.
        If Ok = True And Oky1 = True And Serial2.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = @Serial OR [Serial2] = @Serial"
                GSQLCmd.Parameters.AddWithValue("@Serial", Serial2.Text)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    Oky2 = True
                Else
                    If GDR.Item("Number") = NumRec Then
                        Oky2 = True
                    ElseIf GDR.Item("Number") <> NumRec Then
                        Oky2 = False
                    End If
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = ? OR [Serial2] = ?"
                AccessCmd.Parameters.AddWithValue("?", Serial2.Text)
                AccessCmd.Parameters.AddWithValue("?", Serial2.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    Oky2 = True
                Else
                    If AccessDR.Item("Number") = NumRec Then
                        Oky2 = True
                    ElseIf AccessDR.Item("Number") <> NumRec Then
                        Oky2 = False
                    End If
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.Parameters.Clear()
                MySQLCmd.CommandText = "Select Number From Stock_A Where Serial1 = @Serial OR Serial2 = @Serial"
                MySQLCmd.Parameters.AddWithValue("@Serial", Serial2.Text)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = False Then
                    Oky2 = True
                Else
                    If MyDR.Item("Number") = NumRec Then
                        Oky2 = True
                    ElseIf MyDR.Item("Number") <> NumRec Then
                        Oky2 = False
                    End If
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
        End If

        Exit Sub
' On any error, all three flags become False, so a failed lookup never reads as a pass. Readers
' opened before the failure are then closed before the shared command objects are reused.
Failed:
        Ok = False
        Oky1 = False
        Oky2 = False
        If GDR IsNot Nothing Then GDR.Close()
        If AccessDR IsNot Nothing Then AccessDR.Close()
        If MyDR IsNot Nothing Then MyDR.Close()

    End Sub

End Class
