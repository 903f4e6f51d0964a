' Sets which buttons and fields on the stock item form are enabled or visible according to the
' current user's rights. It also totals a quantity column of the DG2 grid into two linked fields
' and checks that an item's code and serials are not already used by another record. Majed uses
' NumRec and FileName to decide which record-bound commands make sense. Is_Older answers only
' through the shared flags Ok, Oky1 and Oky2, which the caller must read afterwards. It reuses
' form-wide command and reader objects for SQL Server, Access and MySQL and picks them by
' DatabaseType.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each control is switched by a right number or an Enum_CheckL value passed to Users_CheckL.
    ''' Controls that share a right always move together.
    ''' </summary>
    Private Sub Majed()

        ' Unlike the other buttons, save is gated by New_Edit(3) rather than Users_CheckL.
        CmdSave.Enabled = New_Edit(3)      'زر حفظ
        CmdNew.Enabled = Users_CheckL(13)  'زر جديد

        ' When NumRec is zero or less, no saved record is loaded. The four record-bound buttons
        ' are then forced off whatever the user's rights are.
        If NumRec > 0 Then
            CmdPrint.Enabled = Users_CheckL(15)    'زر طباعة
            ' CmdPrice is gated by the same Can_Sell_Price_Less_BuyPrice right that also shows
            ' SolRet further down.
            CmdPrice.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)     'زر تسعيرة
            CmdMove.Enabled = Users_CheckL(161)    'زر نقل
            CmdBarCode.Enabled = Users_CheckL(15)  'زر طباعة باركود
        Else
            CmdPrint.Enabled = False    'زر طباعة
            CmdPrice.Enabled = False    'زر تسعيرة
            CmdMove.Enabled = False     'زر نقل
            CmdBarCode.Enabled = False  'زر طباعة باركود
        End If

        ' Right 18 controls every sales field of both branches and Rased2. Right 17 controls the
        ' purchase fields and Rased1.
        Sale01.Visible = Users_CheckL(18)    'مبيعات الفرع 1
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

        LSale2.Visible = Users_CheckL(18)    'مبيعات الفرع 2
        OSale2.Visible = Users_CheckL(18)
        WSale2.Visible = Users_CheckL(18)
        ASale2.Visible = Users_CheckL(18)

        Pur01.Visible = Users_CheckL(17)    'المشتريات الفرع 1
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

        PurF21.Visible = Users_CheckL(17)  'المشتريات الفرع 2
        PurF22.Visible = Users_CheckL(17)


        SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)      'رصيد

        FNum1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)      'رقم الفاتورة
        FNum2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        NumIn1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)     'الرصيد الافتتاحي
        NumIn2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)


        NumOut1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)    'المنصرف
        NumOut2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        NumNow1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)    'الكمية الحالية
        NumNow2.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)

        Rased1.Visible = Users_CheckL(17)     'الرصيد الحالي
        Rased2.Visible = Users_CheckL(18)     'الرصيد الحالي
        ' Cmd_Del is only ever turned off here. When FileName is not empty, its Enabled state
        ' stays as set elsewhere.
        If FileName = "" Then
            Cmd_Del.Enabled = False
        End If

        ' The DG1 grid follows the same Balance_Stock right as the invoice number and quantity
        ' fields above it.
        DG1.Visible = Users_CheckL(Enum_CheckL.Balance_Stock)
        Style.Visible = Users_CheckL(19)   'تفعيل الثيم (طريقة عرض)

    End Sub

    ''' <summary>
    ''' Only runs when Gather is checked. Column 8 of DG2 is totalled into Pur06 when DefType1 is
    ''' checked, otherwise into Pur16, and the other field is derived through NumType. Example: rows
    ''' holding 10 and 14 with NumType 12 give Pur06 = 24 and Pur16 = 2. With DefType1 unchecked
    ''' they give Pur16 = 24 and Pur06 = 288.
    ''' </summary>
    Private Sub SumNumbers()
        ' Any failing statement is skipped and the field keeps whatever text it already had.
        On Error Resume Next
        Dim I As Integer

        If Gather.Checked = True Then
            ' Both totals restart at zero so each call rebuilds them from the grid. With no rows
            ' they stay 0.
            Pur06.Text = 0
            Pur16.Text = 0

            ' A zero, empty or non-numeric NumType becomes 1, so the derived field then equals the
            ' total.
            If Val(NumType.Text) = 0 Then
                NumType.Text = 1
            End If

            If DG2.RowCount > 0 Then

                For I = 0 To DG2.RowCount - 1
                    If DefType1.Checked = True Then
                        ' Val takes only the leading numeric part of the cell, so a blank or text
                        ' cell adds 0.
                        Pur06.Text = Val(Pur06.Text) + Val(DG2.Item(8, I).Value)
                    Else
                        Pur16.Text = Val(Pur16.Text) + Val(DG2.Item(8, I).Value)
                    End If

                    ' Row headers are renumbered from 1 on every pass, which keeps them in step
                    ' after rows are added or removed.
                    DG2.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next

                If DefType1.Checked = True Then
                    ' Only the derived field is rounded to Users_Digits; the summed field keeps
                    ' the raw total.
                    Pur16.Text = Math.Round(Val(Pur06.Text) / Val(NumType.Text), Users_Digits)
                Else
                    Pur06.Text = Math.Round(Val(Pur16.Text) * Val(NumType.Text), Users_Digits)
                End If
            End If
        End If
    End Sub

    ' ========================================================================================== تحقق هل السجل تم تسجيله من قبل




    Private Sub Is_Older()
        ' A failing query or read jumps to Failed, which sets every flag to False.
        On Error GoTo Failed

        Ok = True   ' At first no duplicate is found
        Oky1 = True
        Oky2 = True

        ' First Record
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The command object is shared, so parameters left from an earlier query are cleared
            ' before new ones are added.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] From [Stock_A] Where [Code] = @Code"
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is examined. If several records share the code, that
            ' first row alone decides the result.
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                ' A match whose Number equals NumRec is the record being edited itself. It is not
                ' counted as a duplicate, so re-saving an existing record passes.
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed before the shared command runs its next query on the same
            ' connection.
            GDR.Close()
            GSQLCmd.Parameters.Clear()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            ' Access binds ? placeholders by position, so the name given to AddWithValue does not
            ' matter, only the order.
            AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Code] = ?"
            AccessCmd.Parameters.AddWithValue("@Code", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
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
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()

        End If
        ' Repeat the check for the first serial
        If Ok = True And Serial1.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                ' A serial is searched in both serial columns, so it may not appear as either
                ' serial on any other record.
                GSQLCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = @Serial OR [Serial2] = @Serial"
                GSQLCmd.Parameters.AddWithValue("@Serial", Serial1.Text)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    Oky1 = True
                Else
                    If GDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf GDR("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = ? OR [Serial2] = ?"
                ' Each positional ? needs its own parameter, so the same serial is added twice.
                ' The named @Serial on the other databases covers both columns with one value.
                AccessCmd.Parameters.AddWithValue("@Serial1", Serial1.Text)
                AccessCmd.Parameters.AddWithValue("@Serial2", Serial1.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    Oky1 = True
                Else
                    If AccessDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf AccessDR("Number") <> NumRec Then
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
                    If MyDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf MyDR("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()

            End If
        End If
        ' Repeat the check for the second serial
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
                    If GDR("Number") = NumRec Then
                        Oky2 = True
                    ElseIf GDR("Number") <> NumRec Then
                        Oky2 = False
                    End If
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "Select [Number] From [Stock_A] Where [Serial1] = ? OR [Serial2] = ?"
                AccessCmd.Parameters.AddWithValue("@Serial1", Serial2.Text)
                AccessCmd.Parameters.AddWithValue("@Serial2", Serial2.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    Oky2 = True
                Else
                    If AccessDR("Number") = NumRec Then
                        Oky2 = True
                    ElseIf AccessDR("Number") <> NumRec Then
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
                    If MyDR("Number") = NumRec Then
                        Oky2 = True
                    ElseIf MyDR("Number") <> NumRec Then
                        Oky2 = False
                    End If
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()

            End If
        End If

        ' Without this exit, a successful run would fall into Failed and reset every flag to
        ' False.
        Exit Sub
Failed:
        Ok = False
        Oky1 = False
        Oky2 = False
        ' Whichever shared readers are set get closed, so a reader opened before the error does
        ' not stay open on the connection for later queries.
        If GDR IsNot Nothing Then GDR.Close()
        If AccessDR IsNot Nothing Then AccessDR.Close()
        If MyDR IsNot Nothing Then MyDR.Close()

    End Sub

End Class
