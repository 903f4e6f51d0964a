' Drives the right-click menu, the menu items that open related editing and movement forms, a
' printed report, and record-by-record navigation for the current stock document. Shared module
' state carries the context: NumRec holds the current document number, NCustomer the current
' customer, and fields such as tCodeR, Is_Save, New_Edit and GSearch are set before each child
' form opens. FillDataSetAndView loads the matching document numbers into Id_Number. The Move
' buttons then step through that list, copy the selected number into NumRec and reload the card
' through Fill_Card.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        ' Without a loaded customer the menu would act on nothing, so the click is ignored.
        If NCustomer = 0 Then
            Exit Sub
        End If

        ' A right click shows only the customer entries of the shared PopMnu and stores the
        ' customer number and code in T_NumRec and tCode for the chosen handler.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.EditAC.Visible = False
            Me.MoveAC.Visible = False
            Me.Edit_E.Visible = False
            Me.Move_E.Visible = False
            Me.EditCustomer.Visible = True
            Me.MoveCustomer.Visible = True
            Me.ToolStripMenuItem1.Visible = False
            Me.ToolStripSeparator12.Visible = False
            Me.ToolStripMenuItem2.Visible = False
            Me.ToolStripMenuItem3.Visible = False
            Me.ToolStripMenuItem4.Visible = True

            Me.PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NCustomer
            tCode = Me.CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)

        GSearch(0) = ""
        ' When Users_Check(10) is True the form opens modeless and the caller keeps running.
        ' Otherwise it opens modal and this handler waits until it closes. Every form-opening
        ' handler below uses the same rule.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmAAE2
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        ' Allow chooses the target form. At zero it opens FrmANE5 with slot 1 of Is_Save and
        ' New_Edit and search slot 2. Otherwise it opens FrmENE1 with slot 23 and search slot 4.
        If Allow = 0 Then
            Dim F As New FrmANE5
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
            Dim F As New FrmENE1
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

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim F As New FrmAAE7
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim F As New FrmBNE1
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim F As New FrmBAE44
        ' tMensure and tColor are emptied before FrmBAE44 opens.
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label21.Click
        On Error Resume Next
        If NumRec = 0 Then Exit Sub
        ' Two tables are loaded into DS: the document header and its ledger entries of Type 0
        ' whose E_Maden plus E_Daen is not zero, in date order. DS is cleared after printing so
        ' the next read does not merge with these rows.
        Read_To_DataSet("SELECT * FROM Stock_F Where [Number] = " & NumRec, "Stock_F", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E Where [Type] = 0 And [NumDoc] = " & NumRec & " And (E_Maden + E_Daen) <> 0 Order By E_Date, [Number]", "ACC_D_E", DS)
        ClassReportE.Print_Crystal(DS, 155, True)
        DS.Clear()
    End Sub

    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        If NumRec = 0 Then Exit Sub
        Dim F As New FrmSEE3
        ' The invoice number, date and CardG_SP flag are shared fields that FrmSEE3 opens with, so
        ' they must be set before ShowDialog.
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        F.ShowDialog(Me)
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim tPos As Integer = 0
        If NumRec = 0 Then
            Me.FlowLayoutPanel1.Visible = False
            Exit Sub
        End If
        ' Sorting stays off so list positions follow the query's Date, NumB order. The navigation
        ' buttons rely on that order.
        Me.Id_Number.Sorted = False
        ' The query is built only while GSearch(3) is empty and is then reused. It matches
        ' documents with the same NoInv text, with single quotes doubled. Each permission group
        ' adds its filter when any one of its three checks is False, written as a quoted 'False'
        ' or 'True' for SQL Server and as a bare boolean for other databases.
        If GSearch(3) = "" Then
            GSearch(3) = "SELECT Number FROM Stock_F Where NoInvE = '" & Replace(Me.NoInv.Text, "'", "''") & "'"
            If Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSearch(3) = GSearch(3) & " And SP = 'False'"
                Else
                    GSearch(3) = GSearch(3) & " And SP = False"
                End If
            End If
            If Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSearch(3) = GSearch(3) & " And Send = 'False'"
                Else
                    GSearch(3) = GSearch(3) & " And Send = False"
                End If
            End If
            If Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSearch(3) = GSearch(3) & " And Send = 'True'"
                Else
                    GSearch(3) = GSearch(3) & " And Send = True"
                End If
            End If
            GSearch(3) = GSearch(3) & " Order By Date, NumB"
        End If
        Read_To_DataSet(GSearch(3), "Stock_F", DS)
        ' Each number is added to the list, and the row matching NumRec is remembered. When
        ' nothing matches, tPos stays 0 and the first entry is selected.
        For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
            If NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString Then
                tPos = I
            End If
        Next
        DS.Clear()
        Id_Number.SelectedIndex = tPos
    End Sub

    Private Sub ShowPosition()
        ' The position is shown one-based, so index 2 in a list of 5 reads "3  Of  5".
        Me.SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' The index changes first so that Id_Number.Text gives the new number before NumRec is
        ' updated and the card is refilled.
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Moving is skipped at the first entry. MoveNext likewise stops at the last, so the index
        ' never leaves the list.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End Sub
End Class
