' Sets up the import form's starting controls and its option handlers. Load saves the shared
' R_Date in tR_Date, and closing writes it back, so any change to R_Date made while the form is
' open lasts only until it closes. Switching between the radio options clears the file name,
' progress bar and Ext flag and disables OK.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub FrmImpE2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Pending The Identification Of The External Database ..."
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
        tR_Date = R_Date ' Save Real Date

        ' Check Connection 
        Check_Connection()
    End Sub


    Private Sub FrmImpE2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        R_Date = tR_Date ' Return Date
    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        CmdServer.Enabled = RadioButton1.Checked

        ' With RadioButton1 chosen, Check2 is forced on and locked, which keeps the date range
        ' enabled; the other option lets the user turn it off.
        If RadioButton1.Checked Then
            Check2.Checked = True
            Check2.Enabled = False
        Else
            Check2.Enabled = True
        End If

        ' beginning
        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False
        Ext = False
    End Sub


    Private Sub Check2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged
        ' Unchecking Check2 only disables both date pickers and leaves their values unchanged.
        If Check2.Checked Then
            FDate.Enabled = True
            TDate.Enabled = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
        End If
    End Sub

End Class
