' Four buttons move through the records listed in Id_Number: each one changes the selected index,
' refreshes the position display, reads the selected ID into NumRec, and only then calls
' Fill_Card(True). All four repeat that order, so NumRec always matches the new selection before
' Fill_Card runs.
Imports System.Drawing.Printing

Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Setting SelectedIndex to 0 on an empty list would throw, so an empty list exits here.
        If Id_Number.Items.Count = 0 Then Exit Sub
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = CInt(Id_Number.Text)
        Fill_Card(True)
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' With no selection (-1) or the first item selected (0), this does nothing.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = CInt(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' With no selection (-1) and three items, -1 < 2 holds, so this moves to the first item.
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = CInt(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Id_Number.Items.Count = 0 Then Exit Sub
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = CInt(Id_Number.Text)
        Fill_Card(True)
    End Sub

End Class
