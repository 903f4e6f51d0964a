' Declares FrmSNA6's controls and the form-level state that its totals and button code share,
' along with the constructor and Dispose. The fields hold running values that outlive a single
' event, such as the VAT sum, the last search text, the current currency rate and the record
' numbers used when printing.
Imports System.Data.SqlClient
Imports System.Management
Imports ADODB
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdCMoney As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Customer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SolH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SolD As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents SalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents CmdCDiscount As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGMaden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCode1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Balance As System.Windows.Forms.TextBox
    Friend WithEvents SolNet As System.Windows.Forms.TextBox
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents SumLines As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Running VAT, built up and rounded by SumNumbers mode 1 and added into SolNet.
    ''' </summary>
    Dim MVAT As Double
    ''' <summary>
    ''' Last search text, offered as the default the next time Find is used.
    ''' </summary>
    Dim SFind As String
    ''' <summary>
    ''' Shared DataSet, filled for printing and cleared after the report is printed.
    ''' </summary>
    Dim DS As New DataSet
    Dim Ok As Boolean, Send As Boolean
    ''' <summary>
    ''' Re-entry guard for SumNumbers: True between passes and False while a pass runs.
    ''' </summary>
    Dim dano As Boolean
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    ''' <summary>
    ''' Holds the header captions. CmdFields copies its first five items onto DG1's columns.
    ''' </summary>
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' The rate the grid prices are currently expressed in. The rate-change button converts from it
    ''' to SolM and then stores SolM here.
    ''' </summary>
    Dim MSolM As Double = Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim NumRec As Integer
    ''' <summary>
    ''' NumQ is handed to FrmQNA1. NumCode and NCustomer select the ACC_A and ACC_B rows when
    ''' printing.
    ''' </summary>
    Dim NumQ As Integer, NumCode As Integer, NCustomer As Integer
    Dim Allow As Integer
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' The form-level i and j are used by paste, quantity scaling and Excel import. Methods that
    ''' Dim their own i or j use the local copy instead.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer, j As Integer, NumB As Integer
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' InitializeComponent must run first, so every control exists before any handler touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer's components only on an explicit dispose, then always lets the
        ' base form release its own resources.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
