' Menu handlers that each open another form, first setting shared globals (save flags, search
' text, edit mode, current record and date) for that form to read. Most open modeless when
' Users_Check(10) is true and modal otherwise.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' Any error from here on is skipped silently, so a failed reset or show raises nothing.
        On Error Resume Next
        Dim Frm As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim xObjeto As New FrmAAA2
        If Users_Check(10) Then xObjeto.Show(Me) Else xObjeto.ShowDialog(Me)
    End Sub
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim xObjeto As New FrmBNA1
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then xObjeto.Show(Me) Else xObjeto.ShowDialog(Me)
    End Sub
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim xObjeto As New FrmBAA44
        tMensure = "" : tColor = ""
        If Users_Check(10) Then xObjeto.Show(Me) Else xObjeto.ShowDialog(Me)
    End Sub
    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' With no current record (NumRec of zero) nothing opens.
        If NumRec = 0 Then Exit Sub
        Dim xTabla As New FrmSEA3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        ' This one always opens modal, whatever Users_Check(10) holds.
        xTabla.ShowDialog(Me)
    End Sub
End Class
