' Sets up the form's designer-side plumbing and its working state. The constructor builds the
' controls, and Dispose releases the designer's component container before the base form's own
' cleanup. The fields declared here are the form's WithEvents buttons, labels, text boxes, combo
' box and grid columns, plus form-level values (a DataSet, in-memory ListBox lists, flags and
' counters) that every method of the class shares.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs InitializeComponent so the designer-declared controls exist; until it returns, every
    ''' WithEvents control field is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose (disposing True), and
            ' only when the designer actually created a container.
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
    ''' Declared WithEvents so event handlers in this class can attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdBillPrint As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents SumLines As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PDebit As System.Windows.Forms.TextBox
    Friend WithEvents PayE As System.Windows.Forms.ComboBox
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

    Dim CodeInv As Byte
    Dim SFind As String
    Dim DS As New DataSet
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' With this VB declaration form, each name listed before As New gets its own separate ListBox
    ''' instance rather than sharing one object.
    ''' </summary>
    Dim Width_List, Field_List As New ListBox
    Dim Ok, Send, dano As Boolean
    Dim Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' Users_SolM is read once, when the form object is constructed; later changes to Users_SolM do
    ''' not reach MSolM.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim Payment As Double
    Dim MVAT, SolPay As Double
    Dim LRMoney, LSolM As New ListBox
    ''' <summary>
    ''' Form-level counters shared by every method of the class, so a loop in one method changes the
    ''' values another method sees.
    ''' </summary>
    Dim NumRec, NumQ, NumCode, NCustomer, Allow As Integer
    Dim LastCol, LastRow, i, j, NumB As Integer
    Dim ACC_D_NumB As Integer

End Class
