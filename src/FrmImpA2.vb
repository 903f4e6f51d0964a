' Declares the controls and per-instance working state of a Windows Forms window: a date picker,
' check box, server button, labels and twelve grid text-column fields, plus two datasets, OleDb
' and SQLite data adapters, a connection string and numeric counters and totals. The constructor
' does nothing but call InitializeComponent, and Dispose releases the designer component container
' before the base form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdServer As System.Windows.Forms.Button
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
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

    Dim Ext As Boolean
    Dim Send As Boolean

    ''' <summary>
    ''' Both datasets are created along with the form, so they are never Nothing until other code
    ''' replaces them.
    ''' </summary>
    Dim DS As New DataSet
    Dim tDS As New DataSet

    ''' <summary>
    ''' Byte fields hold only 0 to 255; storing a larger value raises an OverflowException even with
    ''' Option Strict Off.
    ''' </summary>
    Dim CodeInv As Byte
    Dim InvCode As Byte
    Dim RM As String
    Dim SM As String
    Dim DT1 As String
    Dim DT2 As String

    ''' <summary>
    ''' The field initializer reads MdlConnection.R_Date once, when the form instance is constructed
    ''' and before InitializeComponent runs, so later changes to R_Date are not seen through this
    ''' field.
    ''' </summary>
    Dim tR_Date As String = MdlConnection.R_Date

    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim LAdapt As New SQLite.SQLiteDataAdapter
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so comparisons and concatenation need no null
    ''' check.
    ''' </summary>
    Dim tSrvrConnectionString As String = ""

    Dim Maden As Double
    Dim Daen As Double
    Dim SO As Double
    Dim SumRate As Double
    Dim SolRet As Double
    Dim R As Double

    Dim NumInv As Integer
    Dim NumB As Integer
    Dim NumQ As Integer
    Dim NumQ1 As Integer
    Dim NumQ2 As Integer
    Dim ACC_D_NumB As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure MyBase.Dispose still runs if releasing the components throws, so
        ' the form and its controls are freed either way.
        Try
            ' disposing is False on finalizer calls, where managed objects must not be touched,
            ' and components stays Nothing when the form has no non-visual components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
