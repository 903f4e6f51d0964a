' Filters keys typed into NumInv and opens two other forms from menu items, modeless when
' Users_Check(10) is True and modal otherwise.
Imports MySql.Data.MySqlClient
Imports RESTAURANT.MdlConnection

Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    Private Sub NumB_KeyPress(ByVal sender As System.Object, ByVal e As KeyPressEventArgs) Handles NumInv.KeyPress

        ' Codes 8, 45 and 48 to 57 are backspace, minus and the digits; setting Handled to True
        ' drops every other key.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim x As New FrmBNA1
        ' These shared values are reset before the new form is created and shown, so it starts
        ' from them.
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            x.Show(Me)
        Else
            x.ShowDialog(Me)
        End If
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim x As New FrmBAA44()
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            x.Show(Me)
        Else
            x.ShowDialog(Me)
        End If
    End Sub
End Class
