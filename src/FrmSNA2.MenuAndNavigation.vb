' Shows a right-click menu for the current customer and opens editing or moving forms for
' accounts, customers and items. It also lets the user step through the saved records shown on the
' card. The label handler leaves only the customer menu entries visible and stores the customer's
' number and code in shared fields. Each menu handler resets shared flag slots and then opens its
' form, either modeless or modal depending on Users_Check(10). FillDataSetAndView fills Id_Number
' with record numbers and selects the current NumRec. The four move buttons change that selection,
' refresh the position text, copy the chosen number into NumRec and reload the card with
' Fill_Card(True), so Id_Number must be filled before they are used.
Imports ADODB
Imports System.Drawing.Text
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
    ' NCustomer of zero means no customer is loaded, so no menu is shown.
    If NCustomer = 0 Then
        Return
    End If
    If e.Button = Windows.Forms.MouseButtons.Right Then
        ' PopMnu holds entries for several kinds of record; here only EditCustomer, MoveCustomer
        ' and ToolStripMenuItem4 are left visible.
        EditAC.Visible = False : MoveAC.Visible = False
        Edit_E.Visible = False : Move_E.Visible = False
        EditCustomer.Visible = True : MoveCustomer.Visible = True
        ToolStripMenuItem1.Visible = False : ToolStripSeparator12.Visible = False
        ToolStripMenuItem2.Visible = False : ToolStripMenuItem3.Visible = False
        ToolStripMenuItem4.Visible = True

        PopMnu.Show(MousePosition.X, MousePosition.Y)
        ' ContextMenuStrip.Show returns without waiting for a choice, so these shared fields are
        ' already set when any menu item is clicked.
        T_NumRec = NCustomer : tCode = CCode.Text
    End If
End Sub


Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
    ' Any error while preparing or showing the form is skipped silently, and the handler just
    ' ends.
    On Error Resume Next
    Dim F As New FrmANA1

    ' Slot 0 of the shared Is_Save, New_Edit and GSearch arrays is reset before FrmANA1 opens, and
    ' New_Edit(0) takes the permission held in Users_CheckL(2).
    tCodeR = ""
    Is_Save(0) = False
    New_Edit(0) = Users_CheckL(2)
    GSearch(0) = ""
    ' When Users_Check(10) is True the form opens modeless, owned by this form; otherwise
    ' ShowDialog blocks here until the form closes.
    If Users_Check(10) = True Then
        F.Show(Me)
    Else
        F.ShowDialog(Me)
    End If
End Sub

Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
    Dim F As New FrmAAA2
    If Users_Check(10) = True Then
        F.Show(Me)
    Else
        F.ShowDialog(Me)
    End If
End Sub

Private Sub EditCustomer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
    On Error Resume Next
  ' Allow = 0 opens FrmANA5 and uses slot 1 and GSearch(2). Any other value opens FrmENA1, uses
  ' slot 23 and GSearch(4), and takes its permission from Users_EmpChk(2) instead of
  ' Users_CheckL(2).
  If Allow = 0 Then
        Dim F As New FrmANA5

        tCodeR = ""
        Is_Save(1) = False
        New_Edit(1) = Users_CheckL(2)
        GSearch(2) = ""
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
  Else
        Dim F As New FrmENA1

        tCodeR = ""
        Is_Save(23) = False
        New_Edit(23) = Users_EmpChk(2)
        GSearch(4) = ""
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
  End If
End Sub

Private Sub MoveCustomer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
    Dim F As New FrmAAA7
    If Users_Check(10) = True Then
        F.Show(Me)
    Else
        F.ShowDialog(Me)
    End If
End Sub

Private Sub Edit_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Edit_E.Click
    On Error Resume Next
   Dim F As New FrmBNA1

    Is_Save(3) = False
    GSearch(1) = ""
    ' For items the edit permission comes from Users_CheckL(12), and slot 3 is reset.
    New_Edit(3) = Users_CheckL(12)
    If Users_Check(10) = True Then
        F.Show(Me)
    Else
        F.ShowDialog(Me)
    End If
End Sub

Private Sub Move_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Move_E.Click
    Dim F As New FrmBAA44

    ' The receipt printer in this class draws tMensure and tColor in its payment lines, so
    ' clearing them here blanks those values until they are set again.
    tMensure = ""
    tColor = ""
    If Users_Check(10) = True Then
        F.Show(Me)
    Else
        F.ShowDialog(Me)
    End If
End Sub
Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
    ' NumRec of zero means no invoice is loaded, so there is nothing to open.
    If NumRec = 0 Then Exit Sub
    Dim F As New FrmSEA3

    ' The invoice number, card date and the CardG_SP flag go into shared fields before the modal
    ' FrmSEA3 opens.
    tNumInv = NumRec : F_Date = SDate.Value : CardG_SP = True : F.ShowDialog(Me)
End Sub

Private Sub FillDataSetAndView()
    On Error Resume Next
    Dim I, R As Integer
    R = 0
    ' With no current record the navigation panel is hidden and the list is left as it is.
    If NumRec = 0 Then
        FlowLayoutPanel1.Visible = False
        Exit Sub
    End If
    ' Sorting is turned off so the items keep the query's Date, NumB order, and each item's index
    ' matches its row index R.
    Id_Number.Sorted = False
    ' The query is built only once and kept in GSearch(5), so later calls reuse it until something
    ' clears that slot.
    If GSearch(5) = "" Then
        GSearch(5) = "SELECT Number FROM Stock_F Where NoInv = 'نقاط البيع'"
        ' Users_CheckL(107) = False keeps only rows with Send false, and Users_CheckL(108) = False
        ' keeps only rows with Send true. If both are False, both filters are added. SQL Server
        ' compares against a quoted text value; other databases get a bare boolean literal.
        If Users_CheckL(107) = False And DatabaseType = DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = 'False'"
        If Users_CheckL(107) = False And DatabaseType <> DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = False"
        If Users_CheckL(108) = False And DatabaseType = DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = 'True'"
        If Users_CheckL(108) = False And DatabaseType <> DatabaseTypes.SQLServer Then GSearch(5) = GSearch(5) & " And Send = True"
        GSearch(5) = GSearch(5) & " Order By Date, NumB"
    End If

    Call Read_To_DataSet(GSearch(5), "Stock_F", DS)
    ' R remembers the row whose Number equals NumRec. If no row matches, R stays 0 and the first
    ' item is selected.
    For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
        Id_Number.Items.Add(DS.Tables("Stock_F").Rows(I)("Number").ToString())
        If NumRec = DS.Tables("Stock_F").Rows(I)("Number").ToString Then R = I
    Next

    ' The dataset is emptied so later Read_To_DataSet calls into DS start without these rows.
    DS.Clear()
    Id_Number.SelectedIndex = R
End Sub

Private Sub ShowPosition()
    ' For example, the third of ten items (index 2) shows "3  Of  10".
    SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
End Sub

Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
    ' The selection must change before Id_Number.Text is read, so that NumRec receives the new
    ' number.
    Id_Number.SelectedIndex = 0
    Call ShowPosition()
    NumRec = Id_Number.Text
    Call Fill_Card(True)
End Sub

Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
    ' On the first item nothing happens, and the card is not reloaded.
    If Id_Number.SelectedIndex > 0 Then
        Id_Number.SelectedIndex -= 1
        Call ShowPosition()
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End If
End Sub

Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
    ' On the last item nothing happens, and the card is not reloaded.
    If Id_Number.SelectedIndex < (Id_Number.Items.Count - 1) Then
        Id_Number.SelectedIndex += 1
        Call ShowPosition()
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End If
End Sub

Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
    ' Count - 1 is the index of the last number in the list.
    Id_Number.SelectedIndex = (Id_Number.Items.Count - 1)
    Call ShowPosition()
    NumRec = Id_Number.Text
    Call Fill_Card(True)
End Sub
End Class
