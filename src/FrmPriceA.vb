' Fills a dialog list with prices for one stock item and closes with OK or Cancel. The load
' handler reads the item from Stock_A by gStr and takes a rate from ACC_Y when the item's Money
' differs from tMoney. It turns that rate into a ratio against tSolM and adds one rounded line for
' each sale or purchase column that Users_CheckL(18) and Users_CheckL(17) allow. When tCode is
' set, it adds a last-price line from Stock_D. All queries share the DS field, which is emptied at
' the end of a load and on error; a failed load disables OK, which also stops the double-click
' from closing the form.
Imports System.Data.OleDb

Public Class FrmPriceA

    ''' <summary>
    ''' Holds the Stock_A, ACC_Y and Stock_D tables for the duration of one load; each is addressed
    ''' by name, and the whole set is cleared before the handler exits.
    ''' </summary>
    Private DS As New DataSet

    ''' <summary>
    ''' Only sets the result and closes; reading which list line is selected is left to whoever
    ''' showed the dialog.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmPriceA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any runtime error below, such as a failed query, a missing column or a non-numeric
        ' UPrice, jumps to LoadError instead of leaving a half-filled list behind.
        On Error GoTo LoadError
        List1.Items.Clear()
        ' The start value matters: if the item's Money equals tMoney, or ACC_Y has no row for it,
        ' MSolM stays tSolM and the ratio computed below is exactly 1.
        MSolM = tSolM      ' الصرف الثابت
        ' Single quotes are doubled so a code containing an apostrophe still forms a valid SQL
        ' string literal. With no matching row, the list stays empty and OK stays enabled.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(gStr, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            If DS.Tables("Stock_A").Rows(0)("Money").ToString <> tMoney Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)   ' الصرف المتغير
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                End If
                ' Emptied as soon as SolM is read, so later reads of this table start with no rows
                ' from this lookup.
                DS.Tables("ACC_Y").Clear()
            End If

            If Users_Check(33) Then
                ' Users_Check(33) sets which way the ratio runs. With tSolM 3 and MSolM 1, option
                ' 33 gives 1/3 and the other branch gives 3; only the prices below are rounded.
                MSolM = MSolM / tSolM
            Else
                MSolM = tSolM / MSolM
            End If

            Dim gStr2 As String
            ' gStr2 picks which column set is read: when the row's Type2 equals gStr1 it is "1",
            ' so "Sale" & gStr2 & "1" names Sale11; otherwise it is "0" and names Sale01.
            If DS.Tables("Stock_A").Rows(0)("Type2").ToString = gStr1 Then gStr2 = "1" Else gStr2 = "0"
            Dim MTemp As Double
            ' Each price is Val of the column times the ratio; Val gives 0 for an empty or
            ' non-numeric cell, so such a column shows as 0 rather than raising an error.
            If Users_CheckL(18) Then    '  VAT فاتورة يوجد 
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "1").ToString) * MSolM
                ' VAT is added as a percentage of the already scaled price: 10 with VAT 15 becomes
                ' 10 + 1.5 = 11.5, which is then rounded to Users_Digits places.
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع طاولة = " & Math.Round(MTemp, Users_Digits))
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "2").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع سفري = " & Math.Round(MTemp, Users_Digits))
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "3").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع توصيل = " & Math.Round(MTemp, Users_Digits))
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "4").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع خاص 1 = " & Math.Round(MTemp, Users_Digits))
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "5").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع خاص 2 = " & Math.Round(MTemp, Users_Digits))
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Sale" & gStr2 & "6").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("مبيع خاص 3 = " & Math.Round(MTemp, Users_Digits))

                ' Here gStr2 is added to a number, so "1" + 1 gives 2 and the column is LSale2;
                ' "0" gives LSale1. These columns are therefore numbered from 1 rather than 0.
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("LSale" & (gStr2 + 1)).ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("آخر سعر مبيع = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("OSale" & (gStr2 + 1)).ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("أعلى سعر مبيع = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("WSale" & (gStr2 + 1)).ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("أدنى سعر مبيع = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("ASale" & (gStr2 + 1)).ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("وسطي سعر المبيع = " & Math.Round(MTemp, Users_Digits))
            End If
            ' These lines use the same ratio, VAT rule and rounding as the sale block, but read
            ' the Pur columns of the selected set.
            If Users_CheckL(17) Then    ' تكلفة بدون ضريبة
                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "1").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("آخر سعر شراء = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "2").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("آخر سعر تكلفة = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "3").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("أعلى سعر تكلفة = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "4").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("وسطي التكلفة = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "5").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("أدنى سعر تكلفة = " & Math.Round(MTemp, Users_Digits))

                MTemp = Val(DS.Tables("Stock_A").Rows(0)("Pur" & gStr2 & "6").ToString) * MSolM
                If Users_Check(17) Then MTemp = MTemp + (MTemp * Val(DS.Tables("Stock_A").Rows(0)("VAT").ToString) / 100)
                List1.Items.Add("سعر تكلفة ثابت = " & Math.Round(MTemp, Users_Digits))

            End If
            ' Rows must match tCode, gStr, gStr1 and tMoney, and sorting by Date descending puts
            ' the newest matching line at row 0.
            If tCode <> "" Then
                Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "'" & _
                                " And [CodeB] = '" & Replace(gStr, "'", "''") & "'" & _
                                " And [Type] = '" & Replace(gStr1, "'", "''") & "'" & _
                                " And [Money] = '" & Replace(tMoney, "'", "''") & "'" & _
                                " Order By [Date] DESC", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    ' UPrice is converted straight to Double and shown as stored, with no ratio
                    ' and no VAT, because the rows were already filtered to tMoney.
                    MTemp = DS.Tables("Stock_D").Rows(0)("UPrice").ToString
                    List1.Items.Add("آخر سعر = " & Math.Round(MTemp, Users_Digits))
                End If
            End If
        End If
        ' Clears all tables in DS so a reload of this form cannot read rows left from this call.
        DS.Clear()
        ' Selecting the first line lets OK return a choice without a click. An empty list is left
        ' with no selection.
        If List1.Items.Count > 0 Then List1.SelectedIndex = 0
        Exit Sub
' Shows the error, empties both DS and the list, and disables OK so only Cancel can close the
' dialog.
LoadError:
        MsgBox(Err.Description)
        DS.Clear()
        List1.Items.Clear()
        OK_Button.Enabled = False
    End Sub

    Private Sub List1_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles List1.MouseDoubleClick
        ' After a failed load OK is disabled, and the double-click takes no price either.
        If Not OK_Button.Enabled Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
