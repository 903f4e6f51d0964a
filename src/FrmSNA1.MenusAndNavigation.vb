' Handles the invoice form's customer context menu, its report and card shortcuts, and stepping
' through the records that share the shown invoice number. Menu handlers reset shared globals such
' as tCodeR, Is_Save, New_Edit and GSearch slots before opening another form. That form opens
' modeless when Users_Check(10) is true and modal otherwise. FillDataSetAndView loads the matching
' record numbers into Id_Number and selects the current one. The Move buttons then change that
' selection, copy the selected number into NumRec and call Fill_Card(True). DS is a shared dataset
' that is cleared after each load.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        ' While NCustomer is 0, neither mouse button opens the menu. A right click shows only the
        ' customer edit and move items plus ToolStripMenuItem4, and hides the account and item
        ' entries.
        If NCustomer = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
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
    ''' <summary>
    ''' Slot 0 of Is_Save, New_Edit and GSearch is reset before FrmANA1 opens, and New_Edit(0) takes
    ''' permission 2.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim NFrm As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        ' Show(Me) returns at once and leaves this form usable, while ShowDialog(Me) blocks here
        ' until the opened form closes.
        If Users_Check(10) Then
            NFrm.Show(Me)
        Else
            NFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim NFrm As New FrmAAA2
        If Users_Check(10) Then
            NFrm.Show(Me)
        Else
            NFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub EditCustomer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        ' When Allow is 0, FrmANA5 opens and uses slots 1 and 2 of the shared arrays. Any other
        ' value opens FrmENA1, which uses slot 23 and GSearch(4), with the edit flag taken from
        ' Users_EmpChk instead of Users_CheckL.
        If Allow = 0 Then
            Dim NFrm As New FrmANA5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) Then
                NFrm.Show(Me)
            Else
                NFrm.ShowDialog(Me)
            End If
        Else
            Dim NFrm As New FrmENA1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) Then
                NFrm.Show(Me)
            Else
                NFrm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim NFrm As New FrmAAA7
        If Users_Check(10) Then
            NFrm.Show(Me)
        Else
            NFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub Edit_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim NFrm As New FrmBNA1
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then
            NFrm.Show(Me)
        Else
            NFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub Move_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim NFrm As New FrmBAA44
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then
            NFrm.Show(Me)
        Else
            NFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label21.Click
        On Error Resume Next
        If NumRec = 0 Then Exit Sub
        ' The header row and its ledger rows are loaded into DS as the tables Stock_F and ACC_D_E,
        ' and both are passed together to Print_Crystal with 55 and True. Nothing is printed while
        ' NumRec is 0.
        Read_To_DataSet("SELECT * FROM Stock_F Where [Number] = " & NumRec, "Stock_F", DS)
        ' Only type-0 entries for this document whose E_Maden plus E_Daen is non-zero are kept,
        ' ordered by date and then by record number.
        Read_To_DataSet("SELECT * FROM ACC_D_E Where [Type] = 0 And [NumDoc] = " & NumRec & " And (E_Maden + E_Daen) <> 0 Order By E_Date, [Number]", "ACC_D_E", DS)
        ClassReportA.Print_Crystal(DS, 55, True)
        ' Clearing DS afterwards leaves the shared dataset empty for the next loader.
        DS.Clear()
    End Sub
    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        If NumRec = 0 Then Exit Sub
        Dim NFrm As New FrmSEA3
        ' tNumInv, F_Date and CardG_SP are set before the modal FrmSEA3 opens, and this handler
        ' waits until that form closes.
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        NFrm.ShowDialog(Me)
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim I, D1 As Integer
        D1 = 0
        If NumRec <> 0 Then
            ' Sorting is turned off so each list index matches the row order the query returns.
            Id_Number.Sorted = False
            ' The query is built only when GSearch(3) is empty, so a query stored there earlier is
            ' reused unchanged. Quotes in NoInv are doubled to keep the string literal intact.
            If GSearch(3) = "" Then
                GSearch(3) = "SELECT Number FROM Stock_F Where NoInv = '" & Replace(NoInv.Text, "'", "''") & "'"
                ' Each filter is added when any one of its three permissions is missing. SQL
                ' Server gets the flag as a quoted 'True' or 'False' string, and other databases
                ' get a bare boolean.
                If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False) And DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And SP = 'False'"
                If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False) And Not DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And SP = False"
                If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False) And DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And Send = 'False'"
                If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False) And Not DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And Send = False"
                If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False) And DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And Send = 'True'"
                If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False) And Not DatabaseType = DatabaseTypes.SQLServer Then GSearch(3) = GSearch(3) & " And Send = True"
                GSearch(3) = GSearch(3) & " Order By Date, NumB"
            End If
            Read_To_DataSet(GSearch(3), "Stock_F", DS)
            ' D1 keeps the index of the row whose number equals NumRec, or 0 when none matches.
            ' For example, numbers 12, 15 and 19 with NumRec 15 give D1 = 1.
            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                If NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString Then D1 = I
            Next
            DS.Clear()
            ' Selecting D1 points the navigator at the current record. When NumRec is 0, the
            ' navigation panel is hidden instead.
            Id_Number.SelectedIndex = D1
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' SelectedIndex is zero-based, so one is added: index 1 of 3 items reads "2  Of  3".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' Each Move button follows the same order: change the selection, refresh the position text,
    ''' copy the selected number into NumRec, then reload the card with Fill_Card(True).
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Previous does nothing at the first entry, and Next does nothing at the last.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = (Id_Number.SelectedIndex + 1)
            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = (Id_Number.Items.Count - 1)
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
End Class
