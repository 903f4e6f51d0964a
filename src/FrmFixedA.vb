''' <summary>
''' Lets the user choose which columns of the table numbered T_NumRec are shown, with each column's
''' second caption and width, all kept in rows of the List table. Load fills three parallel list
''' boxes in Serial_Number order: List1 holds the first caption, checked when the width is above 0;
''' List2 holds the second caption; List3 holds the width. Selecting a row in List1 moves the other
''' two lists and both edit boxes to it, and edits in the boxes are written back into List2 and
''' List3. CmdDef refills the lists from the default columns, and OK saves every row. Each load
''' branches on DatabaseType and uses that engine's shared command and reader.
''' </summary>
Public Class FrmFixedA

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If MsgBox("هل أنت متأكد من تغيير ضبط الجدول ؟", vbQuestion + vbYesNo, STitle) <> vbYes Then Exit Sub
        Dim I As Integer
        Open_Net()
        PassGo = True
        For I = 0 To List1.Items.Count - 1
            ' An unchecked column is saved with width 0. Because Load checks a column only when
            ' its width is above 0, a column unchecked at width 120 is saved as 0 and comes back
            ' unchecked.
            If List1.GetItemChecked(I) = False Then List3.Items.Item(I) = 0
            ' A checked column with no width (hidden until now) takes its default width.
            If List1.GetItemChecked(I) = True And Val(List3.Items.Item(I) & "") <= 0 Then List3.Items.Item(I) = Val(Data_Command("SELECT [Def_Field_Width] FROM [List] Where [Table_Number] = @P0 And [Serial_Number] = @P1", T_NumRec, I + 1).ExecuteScalar() & "")
            ' The caption is escaped by doubling single quotes, so a'b is stored as 'a''b'. The
            ' width is concatenated into the statement as a number.
            Data_UpDate("List", "Field_Caption2 = '" & Replace(List2.Items.Item(I) & "", "'", "''") & "', Field_Width = " & List3.Items.Item(I), " Where [Table_Number] = " & T_NumRec & " And [Serial_Number] = " & I + 1)
        Next
        Close_Net()
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The lists are cleared first so that loading again does not append duplicates.
    ''' </summary>
    Private Sub FrmFixedA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read
                ' A width of 0 or less leaves the column unchecked.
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
            While AccessDR.Read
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
            While MyDR.Read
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
        ' Selecting index 0 fires List1_SelectedIndexChanged, which fills the edit boxes. This
        ' assumes the table has at least one List row.
        List1.SelectedIndex = 0
        PassGo = False
    End Sub

    ''' <summary>
    ''' Does the same as Load but reads the Def_ caption and width columns. Only the lists change
    ''' here; nothing is written until OK.
    ''' </summary>
    Private Sub CmdDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDef.Click
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read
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
            While AccessDR.Read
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
            While MyDR.Read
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

    ''' <summary>
    ''' Keeps all three lists on the same row. The guard covers the moment when List1 is cleared.
    ''' Setting the two edit boxes fires their TextChanged handlers, which write the same values
    ''' back into List2 and List3.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        If List1.SelectedIndex < 0 Then Exit Sub
        List2.SelectedIndex = List1.SelectedIndex
        List3.SelectedIndex = List1.SelectedIndex
        Field_Caption2.Text = List2.Items.Item(List2.SelectedIndex)
        Field_Width.Text = List3.Items.Item(List3.SelectedIndex)
    End Sub

    Private Sub Field_Caption2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Caption2.TextChanged
        ' Stores the edited caption in the selected List2 row, which OK later saves.
        List2.Items.Item(List2.SelectedIndex) = Field_Caption2.Text
    End Sub

    Private Sub Field_Width_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Width.TextChanged
        ' Val reads leading digits and gives 0 otherwise; "120px" gives 120 and "" gives 0. A
        ' checked column left at 0 is saved at its default width.
        List3.Items.Item(List3.SelectedIndex) = Val(Field_Width.Text)
    End Sub

    Private Sub Field_Caption2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Caption2.KeyPress
        ' Drops a typed single quote. The save also doubles any quote that still reaches the
        ' caption.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub Field_Width_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Width.KeyPress
        ' Allows only backspace (8), minus (45) and the digits 0–9 (48–57). Because minus is
        ' allowed, a width of -5 is possible. A checked column saved with -5 is treated as <= 0
        ' and is replaced by its default width.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

End Class
