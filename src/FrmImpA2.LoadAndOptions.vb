' Sets up an import dialog, keeping its source choice, the Check2 option and the date range
' consistent, and it clears any chosen file whenever the source changes. The shared R_Date is
' saved when the form loads and put back when it closes.
Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub FrmImpA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "انتظار تحديد قاعدة البيانات الخارجية ..."
        Check2.Checked = True
        CmdServer.Enabled = True
        RadioButton1.Checked = True
        Check2.Enabled = False
        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False

        FDate.Value = Now.Date
        TDate.Value = Now.Date
        Ext = False
        ' The saved copy lets FormClosing undo any change made to R_Date while the dialog is open.
        tR_Date = R_Date
        Call Check_Connection()
    End Sub

    Private Sub FrmImpA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        R_Date = tR_Date
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. Choosing RadioButton1 forces Check2 on and locks it,
    ''' which enables the date pickers through Check2_CheckedChanged. Any switch resets the file,
    ''' the progress bar and Ext, so CmdOk stays off until a new file is chosen.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        CmdServer.Enabled = RadioButton1.Checked
        If RadioButton1.Checked = True Then
            Check2.Checked = True
            Check2.Enabled = False
        Else

            Check2.Enabled = True
        End If
        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False
        Ext = False
    End Sub

    Private Sub Check2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged
        ' The date pickers are usable only while Check2 is checked.
        If Check2.Checked = True Then
            FDate.Enabled = True
            TDate.Enabled = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
        End If
    End Sub

End Class
