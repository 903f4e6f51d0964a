' Edits the caption and width of each row in the Tools table of DataBase.Mdb, found in the startup
' folder. On load, three parallel lists are filled in Serial_Number order: List1 shows captions,
' checked when the width is positive, List2 holds captions and List3 holds widths. Selecting in
' List1 moves the other two lists and both text fields to the same index, and edits in the fields
' are written back into List2 and List3. OK then writes every row back by position, so the lists
' must stay aligned.
Imports System.Data
Imports System.Data.OleDb

Public Class FrmFixed2
    Dim DataSet1 As New DataSet
    Dim DataRc As New OleDbDataAdapter
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If MsgBox("Are You Sure To Apply ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Try
            Cmd.Connection = Cn
            For I As Integer = 0 To List1.Items.Count - 1
                ' An unchecked item has its width set to 0 before saving, whatever List3 held for
                ' it.
                If List1.GetItemChecked(I) = False Then
                    List3.Items(I) = 0
                End If
                Cmd.CommandText = "UPDATE [Tools] SET [Def_Tool_Caption2] = ?, [Def_Tool_Width] = ? Where [Serial_Number] = ?"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@Caption2", List2.Items(I).ToString)
                Cmd.Parameters.AddWithValue("@Width", Val(List3.Items(I)))
                ' The row at list index 0 updates Serial_Number 1, and so on, so this relies on
                ' serials running 1 to N without gaps.
                Cmd.Parameters.AddWithValue("@Serial", I + 1)
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
            Next

            Finally
            ' The connection is closed even if an update throws, but Close() below is reached only
            ' after every row is written.
            CLose_DataBaseAccess(Cn)
            End Try
            Close()
        End If
    End Sub
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub FrmFixed2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        DataRc = New OleDbDataAdapter("Select * From [Tools] Order By [Serial_Number]", Cn)
        DataRc.Fill(DataSet1, "Tools")
        CLose_DataBaseAccess(Cn)
        For I As Integer = 0 To DataSet1.Tables("Tools").Rows.Count - 1
            ' The string width is converted to a number for this comparison, so "12" checks the
            ' item and "0" leaves it unchecked.
            If DataSet1.Tables("Tools").Rows(I)("Def_Tool_Width").ToString > 0 Then
                List1.Items.Add(DataSet1.Tables("Tools").Rows(I)("Def_Tool_Caption2").ToString, True)
            Else
                List1.Items.Add(DataSet1.Tables("Tools").Rows(I)("Def_Tool_Caption2").ToString, False)
            End If
            List2.Items.Add(DataSet1.Tables("Tools").Rows(I)("Def_Tool_Caption2").ToString)
            List3.Items.Add(DataSet1.Tables("Tools").Rows(I)("Def_Tool_Width").ToString)

        Next
        DataSet1.Clear()
        ' Setting this raises SelectedIndexChanged, which loads the first row into the text
        ' fields.
        List1.SelectedIndex = 0
        PassGo = False
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        List2.SelectedIndex = List1.SelectedIndex
        List3.SelectedIndex = List1.SelectedIndex
        Field_Caption2.Text = List2.Items(List2.SelectedIndex)
        Field_Width.Text = List3.Items(List3.SelectedIndex)
    End Sub

    Private Sub Field_Caption2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Caption2.TextChanged
        List2.Items(List2.SelectedIndex) = Field_Caption2.Text
    End Sub

    Private Sub Field_Width_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Width.TextChanged
        ' Val gives 0 for empty text or a lone "-", so clearing the field stores width 0.
        List3.Items(List3.SelectedIndex) = Val(Field_Width.Text)
    End Sub
    Private Sub Field_Caption2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Caption2.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    Private Sub Field_Width_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Width.KeyPress
        ' Codes 8, 45 and 48 to 57 are backspace, minus and the digits 0 to 9. Every other typed
        ' key is rejected.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
