''' <summary>
''' Shows a list of one stock item's prices so the user can pick one, converting each value by a
''' currency ratio and optionally adding VAT. On load it reads the item from Stock_A by gStr. If the
''' item's currency differs from tMoney, it takes a rate from ACC_Y. It then adds sale and purchase
''' price lines according to user flags, plus the newest Stock_D price for tCode. OK, Cancel and
''' double-click close the form with a DialogResult, leaving the chosen line selected in List1.
''' </summary>
Public Class FrmPriceE
    ''' <summary>
    ''' Holds every table read during load under its own name; its rows are emptied at the end of
    ''' load and on error.
    ''' </summary>
    Dim DS As DataSet = New DataSet

    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmPriceE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to LoadError, which shows the message, empties the list and
        ' disables OK so the dialog cannot be confirmed.
        On Error GoTo LoadError
        Dim MsType As String

        List1.Items.Clear()
        ' MSolM starts at tSolM, so if the item is already in tMoney or no ACC_Y row matches, the
        ' ratio below is 1.
        MSolM = tSolM
        ' Quotes in the code are doubled so the value stays inside the SQL string literal; nothing
        ' is listed if no Stock_A row matches.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(gStr, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            ' A rate is looked up only when the item's currency differs from the current one;
            ' otherwise MSolM keeps tSolM.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> tMoney Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString()
                End If
                ' Emptying ACC_Y's rows keeps them out of any later lookup in the same DataSet.
                DS.Tables("ACC_Y").Clear()
            End If
            ' The flag picks the direction of the ratio: with tSolM = 2 and an item SolM of 4, a
            ' set flag gives 4 / 2 = 2, otherwise 2 / 4 = 0.5.
            If Users_Check(33) Then
                MSolM = MSolM / tSolM
            Else
                MSolM = tSolM / MSolM
            End If
            ' MsType picks the column family: "1" reads Sale11 to Sale16 and Pur11 to Pur16, "0"
            ' reads Sale01 to Sale06 and Pur01 to Pur06.
            If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = gStr1 Then MsType = "1" Else MsType = "0"
            If Users_CheckL(18) Then
                Dim xxX As Double
                ' Val yields 0 for blank or non-numeric text, so a missing price lists as 0. For
                ' example, 10 × 0.5 = 5, and with VAT 20 under flag 17 it becomes 5 + 1 = 6, then
                ' rounds to Users_Digits.
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "1").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Eat in Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "2").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Takeaway Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "3").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Delivery Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "4").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Special Price 1 = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "5").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Special Price 2 = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & MsType & "6").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Special Price 3 = " & Math.Round(xxX, Users_Digits))
                ' Here + binds before &, and the string MsType is converted to a number, so "0" +
                ' 1 = 1 and "1" + 1 = 2. This reads LSale1 or LSale2 rather than the two-digit
                ' pattern used above.
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("LSale" & MsType + 1).ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Last Sale Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("OSale" & MsType + 1).ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Maximum Sale Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("WSale" & MsType + 1).ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Minimum Sale Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("ASale" & MsType + 1).ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Average Sale Price = " & Math.Round(xxX, Users_Digits))
            End If
            ' Purchase lines have their own visibility flag, Users_CheckL(17). VAT is still
            ' governed by Users_Check(17), as for sale prices.
            If Users_CheckL(17) Then
                Dim xxX As Double
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "1").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Last Purchases Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "2").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Last Cost Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "3").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Maximum Cost Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "4").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Average Cost = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "5").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Minimum Cost Price = " & Math.Round(xxX, Users_Digits))
                xxX = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & MsType & "6").ToString()) * MSolM
                If Users_Check(17) Then xxX += xxX * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString()) / 100
                List1.Items.Add("Fixed Cost Price = " & Math.Round(xxX, Users_Digits))
            End If
            If tCode <> "" Then
                ' Only the newest matching row is used, because results are ordered by Date
                ' descending. The query already filters on tMoney, so UPrice is shown without the
                ' currency ratio or VAT.
                Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "' And [CodeB] = '" & Replace(gStr, "'", "''") & "' And [Type] = '" & Replace(gStr1, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' Order By [Date] DESC", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    Dim xxX As Double
                    ' UPrice text is converted implicitly; a non-numeric value raises an error and
                    ' goes to LoadError instead of listing 0.
                    xxX = DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString()
                    List1.Items.Add("Last Price = " & Math.Round(xxX, Users_Digits))
                End If
            End If
        End If
        ' Clear empties the rows of every table but keeps the tables themselves in DS.
        DS.Clear()
        ' Preselects the first entry so OK returns a choice; an empty list is left with none.
        If List1.Items.Count > 0 Then List1.SelectedIndex = 0
        Exit Sub
LoadError:
        MsgBox(Err.Description)
        DS.Clear()
        List1.Items.Clear()
        OK_Button.Enabled = False
    End Sub

    Private Sub List1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDoubleClick
        ' Prevents confirming by double-click after a load error has disabled OK.
        If Not OK_Button.Enabled Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
