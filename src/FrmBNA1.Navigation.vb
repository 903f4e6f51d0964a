' Four navigation buttons move the Id_Number list to its first, previous, next or last entry. Each
' then calls ShowPosition, converts the newly selected entry's text into NumRec, and calls
' Fill_Card(True), so NumRec already holds the new value when Fill_Card runs.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

#Region "Eventos de la Barra de Navegacion"
    Private Sub MoveFirst_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Position on first item.
        If Id_Number.Items.Count = 0 Then Exit Sub
        Id_Number.SelectedIndex = 0
        ShowPosition()
        ' NumRec is read after SelectedIndex changes so it matches the new entry; CInt throws if
        ' that text isn't numeric.
        NumRec = CInt(Id_Number.Text)
        Fill_Card(True)
    End Sub


    Private Sub MovePrevious_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Position on previous item.
        If Id_Number.SelectedIndex > 0 Then
            ' With no selection (SelectedIndex -1) the guard fails and nothing moves.
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = CInt(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Position on next item.
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            ' With no selection, -1 is below Count - 1, so 3 items give -1 < 2 and index 0 is
            ' chosen.
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = CInt(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Position on last item.
        If Id_Number.Items.Count = 0 Then Exit Sub
        ' For 5 items this selects index 4.
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = CInt(Id_Number.Text)
        Fill_Card(True)
    End Sub
#End Region

End Class
