' Runs the record browser and the right-click menu for this form. A right-click on the customer
' label shows a popup limited to the customer items. The popup and the label open other forms,
' either as dialogs or as owned windows. FillDataSetAndView loads the matching record numbers into
' Id_Number and selects the current NumRec, so it must run before the move buttons. Each move
' button changes that selection, copies the chosen number back into NumRec and reloads the card
' through Fill_Card.
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    '        DataSet    ----------------------------------------------------------------------------
    '        ListBox Variables   --------------------------------------------------------------------------------------
    '        Record Number -------------------------------------------------------------------------------------------
    '=========================================================================================================
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown

        ' With no customer loaded (NCustomer is zero), no menu is offered.
        If NCustomer = 0 Then Exit Sub

        ' Only a right-click shows the popup. The account and invoice items are hidden so that
        ' only the customer items appear. The customer number and code are kept in T_NumRec and
        ' tCode after the popup opens.
        If (e.Button = MouseButtons.Right) Then

            EditAC.Visible = False
            MoveAC.Visible = False
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NCustomer
            tCode = CCode.Text

        End If

    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' Any error in the steps below is skipped, and the method carries on.
        On Error Resume Next
        Dim AccountsF As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        ' When Users_Check(10) is True, the form opens as an owned, non-blocking window. Otherwise
        ' it opens modally and this handler waits until it closes.
        If Users_Check(10) = True Then
            AccountsF.Show(Me)
        Else
            AccountsF.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim AccountsF As New FrmAAE2
        If Users_Check(10) = True Then
            AccountsF.Show(Me)
        Else
            AccountsF.ShowDialog(Me)
        End If
    End Sub
    Private Sub EditCustomer_Click(sender As Object, e As EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        ' Allow = 0 opens FrmANE5 using slot 1 of Is_Save/New_Edit and GSearch(2). Any other value
        ' opens FrmENE1 using slot 23, GSearch(4) and the Users_EmpChk(2) flag.
        If Allow = 0 Then
            Dim AccountsF As New FrmANE5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) = True Then
                AccountsF.Show(Me)
            Else
                AccountsF.ShowDialog(Me)
            End If
        Else
            Dim AccountsF As New FrmENE1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) = True Then
                AccountsF.Show(Me)
            Else
                AccountsF.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveCustomer_Click(sender As Object, e As EventArgs) Handles MoveCustomer.Click
        Dim AccountsF As New FrmAAE7
        If Users_Check(10) = True Then
            AccountsF.Show(Me)
        Else
            AccountsF.ShowDialog(Me)
        End If
    End Sub
    Private Sub Edit_E_Click(sender As Object, e As EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim InvoicesF As New FrmBNE1
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            InvoicesF.Show(Me)
        Else
            InvoicesF.ShowDialog(Me)
        End If
    End Sub
    Private Sub Move_E_Click(sender As Object, e As EventArgs) Handles Move_E.Click
        Dim invoicesF As New FrmBAE44
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            invoicesF.Show(Me)
        Else
            invoicesF.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' A current record is required. Its number and SDate are passed through shared values, and
        ' CardG_SP is set before the modal dialog opens.
        If NumRec = 0 Then Exit Sub
        Dim tf As New FrmSEE3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        tf.ShowDialog(Me)
    End Sub
    '   Fill DataSet And View
    '   ------------------------------------------------------------------------------------
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim NumCounter As Integer = 0

        ' With no current record, the panel is hidden and the list is left as it is.
        If NumRec = 0 Then
            FlowLayoutPanel1.Visible = False
            Exit Sub
        End If
        ' Sorting is turned off so the list order matches the query order (by Date, then NumB).
        ' That keeps list indexes equal to DataTable row indexes.
        Id_Number.Sorted = False

        ' The query is built only when GSearch(5) is empty. A value already there is reused as is.
        If GSearch(5) = "" Then
            GSearch(5) = "SELECT Number FROM Stock_F Where NoInv = 'نقاط البيع'"
            ' The Send filter is written as a quoted string for SQL Server and as a bare boolean
            ' for other database types.
            If Users_CheckL(107) = False And DatabaseType = DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = 'False'"
            If Users_CheckL(107) = False And DatabaseType <> DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = False"
            If Users_CheckL(108) = False And DatabaseType = DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = 'True'"
            If Users_CheckL(108) = False And DatabaseType <> DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = True"
            GSearch(5) = GSearch(5) & " Order By Date, NumB"
        End If

        Read_To_DataSet(GSearch(5), "Stock_F", DS)

        ' Each Number is added to the list, and the index of the row matching NumRec is
        ' remembered. Example: numbers 5, 8, 12 with NumRec 8 give NumCounter 1. With no match,
        ' the index stays 0.
        For c = 0 To DS.Tables("Stock_F").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("Stock_F").Rows(c).Item("Number").ToString)
            If NumRec = DS.Tables("Stock_F").Rows(c).Item("Number").ToString Then
                NumCounter = c
            End If
        Next

        ' The dataset is emptied once its numbers have been copied into the list.
        DS.Clear()
        Id_Number.SelectedIndex = NumCounter

    End Sub
    '   Show Records Position
    '   ------------------------------------------------------------------------------------
    Private Sub ShowPosition()
        ' Converts the zero-based index to a one-based count. Example: index 2 of 10 items shows
        ' "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    '   Move Buttons Clicks
    '   ------------------------------------------------------------------------------------
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Each move sets the index first, then reads NumRec from Id_Number.Text, so
        ' Fill_Card(True) loads the newly selected record.
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        ' Staying put at the first item avoids an index of -1.
        If Id_Number.SelectedIndex <= 0 Then Exit Sub
        Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        ' Staying put at the last item keeps the index within the list.
        If Id_Number.SelectedIndex >= (Id_Number.Items.Count - 1) Then Exit Sub
        Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
End Class
