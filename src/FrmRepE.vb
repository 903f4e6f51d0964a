' Shows a dialog that lists the reports whose Code matches the given value and lets the user pick
' one and choose how to output it. The constructor fills List1 with report names and List2 with
' report files at matching indexes. Load presets two of the option boxes. After the dialog closes
' with OK or Cancel, callers read the choices through the read-only properties.
Imports System.Data.OleDb

Public Class FrmRepE
    Dim DataRc As OleDbDataReader

    Public Sub New(ByVal SType As Byte)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ReportCon.Open()
        ' The Byte value goes straight into the SQL as a number, and both lists follow the RepFile
        ' order.
        OleCmd.CommandText = "Select * From [Report] Where  [Code] = " & SType & " Order By [RepFile]"
        DataRc = OleCmd.ExecuteReader

        List1.Items.Clear()
        List2.Items.Clear()

        ' Each row adds to both lists, so index i in List1 and List2 always names the same report.
        Do While DataRc.Read
            List1.Items.Add(DataRc("RepName"))
            List2.Items.Add(DataRc("RepFile"))
        Loop
        DataRc.Close()
        ReportCon.Close()
        ' With no matching rows the list is left with no selection.
        If List1.Items.Count > 0 Then List1.SelectedIndex = 0
    End Sub

    Private Sub FrmRepE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBox1.Checked = Users_Check(28)
        CheckBox2.Checked = Users_Check(29)
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ReadOnly Property Report_Name() As String
        Get
            ' Needs a selected item, because the index is used directly.
            Return List1.Items(List1.SelectedIndex)
        End Get
    End Property
    ReadOnly Property Report_File() As String
        Get
            ' Moves List2 to List1's index so the file matches the chosen name.
            List2.SelectedIndex = List1.SelectedIndex
            Return List2.Items(List2.SelectedIndex)
        End Get
    End Property
    ReadOnly Property Preview_Header() As Boolean
        Get
            Return CheckBox1.Checked
        End Get
    End Property

    ReadOnly Property Print_To_Printer() As Boolean
        Get
            Return CheckBox2.Checked
        End Get
    End Property
    ReadOnly Property Save_To_PDF() As Boolean
        Get
            Return CheckBox3.Checked
        End Get
    End Property
    ReadOnly Property Send_Email() As Boolean
        Get
            Return CheckBox4.Checked
        End Get
    End Property

    ''' <summary>
    ''' Print takes priority over Save, then Send, and Preview is used when none is checked. For
    ''' example, with boxes 3 and 4 checked the button reads "&amp;Save AS".
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged
        If CheckBox2.Checked = True Then
            CmdOk.Text = "&Print"
        ElseIf CheckBox3.Checked = True Then
            CmdOk.Text = "&Save AS"
        ElseIf CheckBox4.Checked = True Then
            CmdOk.Text = "&Send"
        Else
            CmdOk.Text = "&Preview"
        End If
    End Sub

End Class
