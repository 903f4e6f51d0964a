' Handles the invoice number's key filter and two menu items that reset shared values and open
' another form, modeless or modal as Users_Check(10) decides.
Imports ADODB  'incluye la libreria de ADO con todos sus metodos y propiedades
Imports System.Data.SqlClient  'incluye la libreria de SQL con todos sus metodos y propiedades
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress
        ' Codes 8, 45 and 48 to 57 are backspace, hyphen and digits 0 to 9; any other key is
        ' marked handled and dropped, so typing "a" leaves the field unchanged.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim extraer As New FrmBNE1
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        ' Show leaves this form usable while the new one is open, whereas ShowDialog blocks here
        ' until it closes.
        If Users_Check(10) = True Then
            extraer.Show(Me)
        Else
            extraer.ShowDialog(Me)
        End If
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim extraer As New FrmBAE44
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            extraer.Show(Me)
        Else
            extraer.ShowDialog(Me)
        End If
    End Sub

End Class
