' Designer half of a Windows Forms form. The constructor calls InitializeComponent, which by the
' designer convention creates the controls and assigns them to the WithEvents fields. Dispose
' releases the designer's component container before the base form. The remaining fields are plain
' form-level state such as a DataSet, ListBox objects, flags and counters, all created when the
' form object is constructed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields stay Nothing until InitializeComponent assigns them, so code that touches a
    ''' control must not run before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws;
        ' when disposing is False (the finalizer path), the managed container is left alone.
        Try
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
    ''' WithEvents lets Handles clauses bind event handlers to these controls; assigning a new
    ''' control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdBillPrint As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents SumLines As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Balance As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Pay As System.Windows.Forms.ComboBox
    Friend WithEvents DGStock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGBarCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSerial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMensure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDiscount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMVAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdImage As System.Windows.Forms.Button

    Dim MVAT As Double
    Dim DS As New DataSet
    Dim SFind As String
    Dim PayE As String
    ''' <summary>
    ''' This and the other ListBox fields are created with New along with the form, so they are not
    ''' Nothing when the form's code first uses them.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' CodeInv and InvCode are Byte, so they hold only 0 to 255; assigning 256 or a negative value
    ''' raises an overflow exception.
    ''' </summary>
    Dim CodeInv As Byte
    Dim InvCode As Byte
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Copied from Users_SolM once, when the form object is created; later changes to Users_SolM do
    ''' not reach this field.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim dano As Boolean
    Dim Saso As Boolean
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim NumCode As Integer
    Dim NCustomer As Integer
    Dim Allow As Integer
    Dim LastCol, LastRow As Integer
    Dim i, j As Integer
    Dim NumB, ACC_D_NumB As Integer
End Class
