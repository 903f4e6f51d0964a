' Shows a dialog for picking one report from the Report table rows whose Code equals the given
' category, plus output options. The constructor fills two parallel lists, names and file names,
' from the same rows, so equal indexes in List1 and List2 refer to one report. The caller checks
' DialogResult after the OK or Cancel click, then reads the read-only properties.
Imports System.Data.OleDb

Public Class FrmRepA
    Private DataRc As OleDbDataReader
    Public Sub New(ByVal SType As Byte)
        InitializeComponent()
        ReportCon.Open()
        ' Both lists share this row order, sorted by file name.
        OleCmd.CommandText = "Select * From [Report] Where  [Code] = " & SType & " Order By [RepFile]"
        DataRc = OleCmd.ExecuteReader
        List1.Items.Clear()
        List2.Items.Clear()
        Do While DataRc.Read
            List1.Items.Add(DataRc.Item("RepName"))
            List2.Items.Add(DataRc.Item("RepFile"))
        Loop
        ' The reader is closed before ReportCon, because the reader holds the open connection.
        DataRc.Close()
        ReportCon.Close()
        ' If the category has no rows, index 0 does not exist, so nothing is selected.
        If List1.Items.Count > 0 Then List1.SelectedIndex = 0
    End Sub

    Private Sub FrmRepA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The first two checkboxes start from Users_Check results; the last two start unchecked in
        ' the constructor.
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

    Public ReadOnly Property Report_Name() As String
        Get
            ' This needs a selected row; SelectedIndex is -1 when the category returned no rows.
            Report_Name = List1.Items.Item(List1.SelectedIndex)
        End Get
    End Property
    Public ReadOnly Property Report_File() As String
        Get
            ' The index is copied from List1 so the file comes from the same row as the name.
            List2.SelectedIndex = List1.SelectedIndex
            Report_File = List2.Items.Item(List2.SelectedIndex)
        End Get
    End Property
    Public ReadOnly Property Preview_Header() As Boolean
        Get
            Preview_Header = CheckBox1.Checked
        End Get
    End Property

    Public ReadOnly Property Print_To_Printer() As Boolean
        Get
            Print_To_Printer = CheckBox2.Checked
        End Get
    End Property

    Public ReadOnly Property Save_To_PDF() As Boolean
        Get
            Save_To_PDF = CheckBox3.Checked
        End Get
    End Property

    Public ReadOnly Property Send_Email() As Boolean
        Get
            Send_Email = CheckBox4.Checked
        End Get
    End Property


    ''' <summary>
    ''' The caption follows the first checked box in the order 2, 3, 4, and falls back to the
    ''' preview caption when none is checked.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged
        If CheckBox2.Checked Then
            CmdOk.Text = "طباعة"
        ElseIf CheckBox3.Checked Then
            CmdOk.Text = "حفظ"
        ElseIf CheckBox4.Checked Then
            CmdOk.Text = "إرسال"
        Else
            CmdOk.Text = "معاينة"
        End If
    End Sub

End Class
