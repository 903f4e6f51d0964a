' Partial Windows Forms class that declares a form's controls (navigation and print buttons, text
' boxes, a combo box, a group box and a set of grid text columns) together with form-level state:
' a DataSet, helper ListBox lists, flags, counters and money values. The constructor calls
' InitializeComponent, which builds and assigns the controls. Dispose releases the component
' container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's Dispose run even if disposing the component container
        ' throws.
        Try
            ' Components are released only on an explicit dispose (disposing True). The Nothing
            ' check covers a form whose container was never created.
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
    ''' WithEvents lets Handles clauses elsewhere in this partial class bind to these controls'
    ''' events. Each control stays Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents SumLines As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PDebit As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CmdBillPrint As System.Windows.Forms.Button
    ''' <summary>
    ''' Each of these is a text column object for a DataGridView.
    ''' </summary>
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
    Friend WithEvents PayE As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' As a Byte, CodeInv holds only 0 to 255, and assigning a value outside that range raises an
    ''' overflow.
    ''' </summary>
    Dim CodeInv As Byte
    Dim SFind As String
    ''' <summary>
    ''' Each form instance creates its own DataSet, which starts with no tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' These ListBox objects are created per form instance and each starts empty.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim dano As Boolean  ' داين

    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' The value of Users_SolM is copied once, when the form instance is constructed, so later
    ''' changes to Users_SolM do not reach MSolM.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim Payment As Double
    Dim MVAT As Double
    Dim SolPay As Double

    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox

    ''' <summary>
    ''' These Integer fields start at 0 for each new form.
    ''' </summary>
    Dim NumRec As Integer
    Dim NumQ As Integer
    Dim NumCode As Integer
    Dim NCustomer As Integer
    Dim Allow As Integer
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
    Dim j As Integer
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control above is Nothing until
    ''' it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
