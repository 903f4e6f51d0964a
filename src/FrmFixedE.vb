Imports System.Data.SqlClient
Public Class FrmFixedE

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim I As Integer

        ' Open_Net runs before Data_Command and Data_UpDate are used, and Close_Net runs after the
        ' loop. PassGo is set to True here and to False in Load. Answering No leaves the form open
        ' with its edits kept.
        If MsgBox("Are You Sure To Apply ?", vbYesNo + vbQuestion, STitle) = vbYes Then
            Call Open_Net()
            PassGo = True
            For I = 0 To List1.Items.Count - 1
                ' An unchecked column is saved with width 0, and that is what makes Load show it
                ' unchecked next time. Example: a checked row whose width box holds -5 or nothing
                ' falls through to the next branch and is given Def_Field_Width from the database.
                If List1.GetItemChecked(I) = False Then
                    List3.Items(I) = 0
                ElseIf Val(List3.Items(I) & "") <= 0 Then
                    ' A checked column with no width (hidden until now) takes its default width.
                    List3.Items(I) = Val(Data_Command("SELECT [Def_Field_Width] FROM [List] Where [Table_Number] = @P0 And [Serial_Number] = @P1", T_NumRec, I + 1).ExecuteScalar() & "")
                End If
                ' Quotes in the caption are doubled so the SQL string literal stays closed. The
                ' row is matched by Serial_Number I + 1, so the list order must follow
                ' Serial_Number starting at 1 with no gaps.
                Data_UpDate("List", "Field_Caption2 = '" & Replace(List2.Items(I) & "", "'", "''") & "', Field_Width = " & List3.Items(I), " Where [Table_Number] = " & T_NumRec & " And [Serial_Number] = " & I + 1)
            Next
            Call Close_Net()
            Close()
        End If
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Closes without writing anything, so edits held only in the lists are dropped.
        Close()
    End Sub

    Private Sub FrmFixedE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()

        ' The three branches run the same query and fill the lists the same way; only the command
        ' and reader objects differ. A stored width above 0 makes the column checked. If
        ' DatabaseType matches none of the branches, the lists stay empty.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read = True
                If GDR.Item("Field_Width") > 0 Then
                    List1.Items.Add(GDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(GDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(GDR.Item("Field_Caption2"))
                List3.Items.Add(GDR.Item("Field_Width"))
            End While
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read = True
                If AccessDR.Item("Field_Width") > 0 Then
                    List1.Items.Add(AccessDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(AccessDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(AccessDR.Item("Field_Caption2"))
                List3.Items.Add(AccessDR.Item("Field_Width"))
            End While
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM List Where Table_Number = " & T_NumRec & " Order By Serial_Number"
            MyDR = MySQLCmd.ExecuteReader
            While MyDR.Read = True
                If MyDR.Item("Field_Width") > 0 Then
                    List1.Items.Add(MyDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(MyDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(MyDR.Item("Field_Caption2"))
                List3.Items.Add(MyDR.Item("Field_Width"))
            End While
            MyDR.Close()
        End If
        ' Selecting the first row fires List1_SelectedIndexChanged, which fills the two edit
        ' boxes.
        List1.SelectedIndex = 0
        PassGo = False
    End Sub

    ''' <summary>
    ''' Replaces the lists with the Def_ captions and widths but writes nothing to the database; the
    ''' defaults are saved only if OK is then confirmed. Field_Caption1 is kept as it is, and the
    ''' check state follows Def_Field_Width &gt; 0.
    ''' </summary>
    Private Sub CmdDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDef.Click
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read = True
                If GDR.Item("Def_Field_Width") > 0 Then
                    List1.Items.Add(GDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(GDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(GDR.Item("Def_Field_Caption2"))
                List3.Items.Add(GDR.Item("Def_Field_Width"))
            End While
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read = True
                If AccessDR.Item("Def_Field_Width") > 0 Then
                    List1.Items.Add(AccessDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(AccessDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(AccessDR.Item("Def_Field_Caption2"))
                List3.Items.Add(AccessDR.Item("Def_Field_Width"))
            End While
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM List Where Table_Number = " & T_NumRec & " Order By Serial_Number"
            MyDR = MySQLCmd.ExecuteReader
            While MyDR.Read = True
                If MyDR.Item("Def_Field_Width") > 0 Then
                    List1.Items.Add(MyDR.Item("Field_Caption1"), True)
                Else
                    List1.Items.Add(MyDR.Item("Field_Caption1"), False)
                End If
                List2.Items.Add(MyDR.Item("Def_Field_Caption2"))
                List3.Items.Add(MyDR.Item("Def_Field_Width"))
            End While
            MyDR.Close()
        End If

        List1.SelectedIndex = 0
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        If List1.SelectedIndex < 0 Then Exit Sub
        ' List2 and List3 have to be moved before the text boxes are set. Setting Text fires the
        ' TextChanged handlers, and these write into the item at List2's and List3's selected
        ' index.
        List2.SelectedIndex = List1.SelectedIndex
        List3.SelectedIndex = List1.SelectedIndex
        Field_Caption2.Text = List2.Items(List2.SelectedIndex)
        Field_Width.Text = List3.Items(List3.SelectedIndex)
    End Sub

    Private Sub Field_Caption2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Caption2.TextChanged
        ' Every keystroke goes straight into the list, so OK sees the edits made to each row
        ' visited, not just the current one.
        List2.Items(List2.SelectedIndex) = Field_Caption2.Text
    End Sub

    Private Sub Field_Width_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Width.TextChanged
        ' Val gives 0 for empty or "-" text. A checked column left at 0 is saved at its default
        ' width.
        List3.Items(List3.SelectedIndex) = Val(Field_Width.Text)
    End Sub

    Private Sub Field_Caption2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Caption2.KeyPress
        ' Blocks typing of the apostrophe, character 39.
        If e.KeyChar = ChrW(39) Then e.Handled = True
    End Sub

    Private Sub Field_Width_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Width.KeyPress
        ' Only backspace (8), minus (45) and the digits 0 to 9 (48 to 57) get through; every other
        ' key is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
