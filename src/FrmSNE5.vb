' Partial Windows Forms class that declares this form's controls and its form-level working state.
' The constructor calls InitializeComponent to build the controls. Dispose releases the designer's
' component container and then the base form. The WithEvents fields let event handlers declared
' with Handles bind to these controls. The plain fields hold data that the form's methods share
' between calls.
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every WithEvents control field stays Nothing until InitializeComponent has run, so any setup
    ''' that touches a control must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the component container
        ' throws.
        Try
            ' When disposing is False, the call comes from the finalizer, and other managed
            ' objects must not be touched then. The container is therefore released only on an
            ' explicit dispose, and only if it was ever created.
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
    ''' Declaring the controls WithEvents means that assigning a new instance to one of these fields
    ''' moves its Handles-bound event handlers to that new instance.
    ''' </summary>
    Friend WithEvents TPay As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Customer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SolH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents CmdCDiscount As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolNet As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents SumLines As System.Windows.Forms.TextBox
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    ''' <summary>
    ''' One field for each grid column, so code can refer to a column by its field rather than by
    ''' its index or name.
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
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PayTime As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label

    ''' <summary>
    ''' Field initializers run before the constructor body, so each form instance gets its own empty
    ''' DataSet before InitializeComponent is called.
    ''' </summary>
    Dim MVAT As Double, SFind As String, DS As New DataSet
    Dim Ok As Boolean, dano As Boolean
    ''' <summary>
    ''' These ListBox instances are created as fields and used here as in-memory lists; each form
    ''' instance gets separate lists.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Users_SolM is read once, when the instance is created, so later changes to it do not reach
    ''' MSolM.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim NumRec As Integer
    Dim NumCode As Integer, NCustomer As Integer
    Dim LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' As form-level fields, i and j keep their values between method calls instead of starting
    ''' fresh in each one.
    ''' </summary>
    Dim i As Integer, j As Integer
    Dim NumB As Integer
    Dim Allow As Integer
    Dim LRMoney As New ListBox, LSolM As New ListBox
End Class 'FrmSNE5
