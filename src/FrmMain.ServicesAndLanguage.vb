' Handlers for the main form's menus, panel and language. Each menu click builds one of two form
' types, chosen by xLang: one when it is 0, the other otherwise. The form opens modeless through
' Show(Me) when Users_Check(10) is True, and modally through ShowDialog(Me) otherwise. Some
' handlers first write shared values such as T_NumRec, tNoInv or New_Edit entries before the form
' appears. The language item flips the stored Lang value in the local Access database, calls
' View_By_Lang and Read_Tools, and rebuilds the window title. Timer2 is paused while the pointer
' is over Panel1 or Label1.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.Odbc

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "قائمة الحركات"
    ''' <summary>
    ''' Users_CheckL(39) chooses between two form types. The two xLang branches differ only in those
    ''' types and in the tNoInv caption, which is Arabic in the first branch and "Receipt Voucher"
    ''' in the second.
    ''' </summary>
    Private Sub MenuQ3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQ3.Click, ToolQ3.Click
        If xLang = 0 Then
            If Users_CheckL(39) = True Then
                Dim Frm As New FrmQAA3
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmQNA3
                ' On this path T_NumRec is zeroed, tNoInv is set and New_Edit(12) is copied from
                ' Users_CheckL(32). All three are assigned before the form is shown, so the shared
                ' values are already in place when it opens.
                T_NumRec = 0
                tNoInv = "إيصال قبض"
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If
        Else

            If Users_CheckL(39) = True Then
                Dim Frm As New FrmQAE3
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmQNE3
                T_NumRec = 0
                tNoInv = "Receipt Voucher"
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If

        End If

    End Sub
    Private Sub MenuQ4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQ4.Click
        If xLang = 0 Then
            Dim Frm As New FrmQAA4
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else

            Dim Frm As New FrmQAE4
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuQ7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQ7.Click
        If xLang = 0 Then
            Dim Frm As New FrmQAA7
            ' New_Edit(20) is taken from Users_CheckL(22) before the form opens, the same way in
            ' both language branches.
            New_Edit(20) = Users_CheckL(22)
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmQAE7
            New_Edit(20) = Users_CheckL(22)
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub
#End Region

#Region "قائمة الأدوات"
    Private Sub MenuZ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ1.Click
        ' Shell starts Calc.exe minimized but focused and returns without waiting for it to exit.
        Shell("Calc.exe", AppWinStyle.MinimizedFocus)
    End Sub
    Private Sub MenuZ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ2.Click
        If xLang = 0 Then
            ' These forms are used through their default instances and are always shown modally,
            ' whatever Users_Check(10) holds.
            FrmStrA.ShowDialog(Me)
        Else
            FrmStrE.ShowDialog(Me)
        End If
    End Sub
    Private Sub MenuZ3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ3.Click
        FrmAbout.ShowDialog(Me)
    End Sub
    Private Sub MenuZ4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ4.Click
        If xLang = 0 Then
            Dim Frm As New FrmZAA4
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmZAE4
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuZ6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ6.Click
        If xLang = 0 Then
            Dim Frm As New FrmZAA6
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmZAE6
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MenuZ7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZ7.Click
        If xLang = 0 Then
            Dim Frm As New FrmZAA7
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmZAE7
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

#End Region

#Region "الأحداث"
    Private Sub Panel1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDoubleClick, Label1.MouseDoubleClick
        ' No panel form opens while DataName is empty.
        If DataName = "" Then Exit Sub
        If xLang = 0 Then
            Dim Frm As New FrmPanelA
            Frm.ShowDialog(Me)
            ' ShowDialog blocks, so Panel_Open becomes True only after the dialog has closed.
            Panel_Open = True
        Else
            Dim Frm As New FrmPanelE
            Frm.ShowDialog(Me)
            Panel_Open = True
        End If
    End Sub
    Private Sub Panel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseEnter
        ' Timer2 stops while the pointer is over Panel1 and restarts when it leaves. Label1 has
        ' matching handlers, so hovering over it pauses the timer too.
        Timer2.Stop()
    End Sub
    Private Sub Panel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseLeave
        Timer2.Start()
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Timer2.Stop()
    End Sub
    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Timer2.Start()
    End Sub
#End Region

#Region "إدارة اللغة"
    Private Sub xLangMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xLangMenu.Click
        ' The connection to DataBase.Mdb in the startup folder is opened and closed within this
        ' handler, and PassGo receives the result of Open_DatabaseAccess.
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath + "\DataBase.Mdb")
        If xLang = 0 Then
            ' The update has no WHERE clause, so every row of ConnectionToServer gets the flipped
            ' value: 1 when xLang is 0, otherwise 0. xLang itself is not assigned in this handler.
            Cmd.CommandText = "Update [ConnectionToServer] Set [Lang] = 1"
        Else
            Cmd.CommandText = "Update [ConnectionToServer] Set [Lang] = 0"
        End If
        Cmd.Connection = Cn
        Cmd.ExecuteNonQuery()
        Cn.Close()
        ' View_By_Lang and Read_Tools run after the connection is closed, and the title is rebuilt
        ' after them.
        View_By_Lang()
        Read_Tools()
        If DataName = "" Then
            Me.Text = LMessage(0)
        Else
            ' With LMessage(0) = "Sales", Users_UserName = "admin" and NameData = "Shop", the
            ' title becomes "Sales < admin > - Shop". The test is on DataName, while NameData is
            ' the value displayed.
            Me.Text = LMessage(0) + " < " + Users_UserName + " > - " + NameData
        End If
    End Sub
    Private Sub ToolStrip1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDoubleClick
        If xLang = 0 Then
            FrmFixed1.ShowDialog()
        Else
            FrmFixed2.ShowDialog()
        End If
        ' Read_Tools runs only after the modal dialog, shown without an owner, has closed.
        Read_Tools()
    End Sub

#End Region

End Class
