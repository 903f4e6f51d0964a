' Lets the user edit the caption and width of each row in the Tools table of the Access database
' in the application folder. On load, rows are read in serial order into three index-aligned
' lists: List1 holds a check per tool, List2 holds captions and List3 holds widths. Selecting an
' item copies its values into the two text boxes, and typing there writes back into the lists at
' the same index. OK asks for confirmation, then writes every row back and closes the form; Cancel
' closes without saving.
Imports System.Data.OleDb
Public Class FrmFixed1
    Dim DataSet1 As New DataSet()
    Dim DataRc As New OleDbDataAdapter()

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If MsgBox("هل أنت متأكد من تغيير ضبط الجدول ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Try
            Cmd.Connection = Cn
            Dim I As Integer
            For I = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(I) = False Then
                    List3.Items(I) = 0
                End If
                Cmd.CommandText = "UPDATE [Tools] SET [Tool_Caption2] = ?, [Tool_Width] = ? Where [Serial_Number] = " & I + 1
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@Tool_Caption2", List2.Items(I).ToString)
                Cmd.Parameters.AddWithValue("@Tool_Width", Val(List3.Items(I)))
                Cmd.ExecuteNonQuery()
            Next
            Cmd.Parameters.Clear()
            Finally
            Call CLose_DataBaseAccess(Cn)
            End Try
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub FrmFixed1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()

        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        ' Ordering by Serial_Number keeps list positions aligned with the serial numbers that OK
        ' writes to.
        DataRc = New OleDbDataAdapter("Select * From [Tools] Order By [Serial_Number]", Cn)
        DataRc.Fill(DataSet1, "Tools")

        Call CLose_DataBaseAccess(Cn)

        Dim I As Integer
        For I = 0 To DataSet1.Tables("Tools").Rows.Count - 1
            ' A positive width loads the tool checked. Zero or less loads it unchecked.
            If CDbl(DataSet1.Tables("Tools").Rows(I)("Tool_Width").ToString) > 0 Then
                List1.Items.Add(DataSet1.Tables("Tools").Rows(I)("Tool_Caption2").ToString, True)
            Else
                List1.Items.Add(DataSet1.Tables("Tools").Rows(I)("Tool_Caption2").ToString, False)
            End If
            List2.Items.Add(DataSet1.Tables("Tools").Rows(I)("Tool_Caption2").ToString)
            List3.Items.Add(DataSet1.Tables("Tools").Rows(I)("Tool_Width").ToString)
        Next
        DataSet1.Clear()
        ' Setting the selection raises SelectedIndexChanged, which fills the text boxes for the
        ' first tool.
        List1.SelectedIndex = 0
        PassGo = False
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        List2.SelectedIndex = List1.SelectedIndex
        List3.SelectedIndex = List1.SelectedIndex
        Field_Caption2.Text = List2.Items(List2.SelectedIndex)
        Field_Width.Text = List3.Items(List3.SelectedIndex)
    End Sub

    Private Sub Field_Caption2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Field_Caption2.TextChanged
        List2.Items(List2.SelectedIndex) = Field_Caption2.Text
    End Sub

    Private Sub Field_Width_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Field_Width.TextChanged
        ' Val turns empty or non-numeric text into 0.
        List3.Items(List3.SelectedIndex) = Val(Field_Width.Text)
    End Sub

    Private Sub Field_Caption2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Caption2.KeyPress
        ' Typed single quotes are discarded.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub Field_Width_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Width.KeyPress
        ' Only backspace (8), minus (45) and the digits 0 to 9 (48 to 57) get through.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
