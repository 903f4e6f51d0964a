' Declares the controls of a Windows Forms window and its form-level working state: a DataSet,
' counters, flags, ListBox objects and strings that the class's methods share. Dispose first
' releases the designer's component container and then always hands off to the base form's
' disposal. The constructor calls InitializeComponent, the designer's setup routine, when the form
' is created.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmANA1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even if disposing the component container
        ' throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' and only when a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	''' <summary>
	''' WithEvents lets Handles clauses bind to these controls' events, and Friend lets code in the
	''' same assembly reach them.
	''' </summary>
	Friend WithEvents Note As System.Windows.Forms.TextBox
	Friend WithEvents Option2 As System.Windows.Forms.RadioButton
	Friend WithEvents Option1 As System.Windows.Forms.RadioButton
	Friend WithEvents CodeR As System.Windows.Forms.TextBox
	Friend WithEvents NameR As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents Fax As System.Windows.Forms.TextBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Addr4 As System.Windows.Forms.ComboBox
	Friend WithEvents Addr3 As System.Windows.Forms.ComboBox
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents CmdPrice As System.Windows.Forms.Button
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents TSale As System.Windows.Forms.ComboBox
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents Discount As System.Windows.Forms.TextBox
	Friend WithEvents Label33 As System.Windows.Forms.Label
	Friend WithEvents TPay As System.Windows.Forms.ComboBox
	Friend WithEvents Label35 As System.Windows.Forms.Label
	Friend WithEvents Label38 As System.Windows.Forms.Label
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents MoveLast As System.Windows.Forms.Button
	Friend WithEvents MoveNext As System.Windows.Forms.Button
	Friend WithEvents SFindText As System.Windows.Forms.TextBox
	Friend WithEvents MovePrevious As System.Windows.Forms.Button
	Friend WithEvents MoveFirst As System.Windows.Forms.Button

	Dim DS As New DataSet
	''' <summary>
	''' Mos is a Byte, so it holds 0 to 255, and it starts at 1.
	''' </summary>
	Dim Mos As Byte = 1
	Dim NumRec As Int64 = 0
	Dim Ok As Boolean, LNoName As Boolean
	''' <summary>
	''' These ListBox objects are created along with the form, so their Items collections are ready
	''' to use without Nothing checks.
	''' </summary>
	Dim RMoney As New ListBox, SolM As New ListBox
	Dim Id_Number As New ListBox
	''' <summary>
	''' LCode and SNoName start as Nothing, not as empty strings.
	''' </summary>
	Dim LCode As String, SNoName As String

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
