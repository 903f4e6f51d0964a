''' <summary>
''' Loads every row of the Users table from whichever backend DatabaseType selects (SQL Server,
''' Access or MySQL) into two lists that are filled in step, names in List1 and the matching Number
''' values in List_Id. The dialog then closes with DialogResult OK from the OK button or a
''' double-click, and with Cancel from the Cancel button.
''' </summary>
Public Class FrmUserA
    ''' <summary>
    ''' Each entry holds the Number of the user whose name sits at the same index in List1, so a
    ''' selected index in List1 maps to its id here.
    ''' </summary>
    Public List_Id As New ListBox
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmUserA_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Errors skip the failing line; clearing Err just before ExecuteReader lets the Err.Number
        ' test detect a failed query, leaving the lists empty.
        On Error Resume Next
        List1.Items.Clear()
        List_Id.Items.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = ("SELECT * FROM Users")
            Err.Clear()
            GDR = GSQLCmd.ExecuteReader
            If Err.Number = 0 Then
                Do While GDR.Read
                    List_Id.Items.Add(GDR("Number"))
                    List1.Items.Add(GDR("UserName"))
                Loop
            End If
            GDR.Close()
        Else
            If DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = ("SELECT * FROM Users")
                Err.Clear()
                AccessDR = AccessCmd.ExecuteReader
                If Err.Number = 0 Then
                    Do While AccessDR.Read
                        List_Id.Items.Add(AccessDR("Number"))
                        List1.Items.Add(AccessDR("UserName"))
                    Loop
                End If
                AccessDR.Close()
            Else
                If DatabaseType = DatabaseTypes.MySql Then

                    MySQLCmd.CommandText = ("SELECT * FROM Users")
                    Err.Clear()
                    MyDR = MySQLCmd.ExecuteReader
                    If Err.Number = 0 Then
                        Do While MyDR.Read
                            List_Id.Items.Add(MyDR("Number"))
                            List1.Items.Add(MyDR("UserName"))
                        Loop
                    End If
                    MyDR.Close()
                End If
            End If
        End If
        ' Preselects the first user; on an empty list the error this raises is skipped.
        List1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A double-click on a name accepts the dialog just as OK does.
    ''' </summary>
    Private Sub List1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDoubleClick
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
