' Windows Form that declares its grid, date picker, check box and button, and holds form-level
' state for work against OleDb and SQLite data sources. The constructor builds the controls, and
' Dispose releases the designer's component container before the base form's resources.
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' Only an explicit Dispose call (disposing True) releases managed components, and a
            ' form with no designer components leaves the container Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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

#Region "Public & Form Level Variables"

#Region "Standard Varibales"
    Private Ext As Boolean
    Private Send As Boolean
    Private DS As New DataSet
    Private tDS As New DataSet
    ''' <summary>
    ''' Byte fields hold only 0 to 255.
    ''' </summary>
    Private CodeInv As Byte
    Private InvCode As Byte
    Private RM, SM As String
    Private DT1, DT2 As String
    ''' <summary>
    ''' Copies R_Date once, when the form is constructed, so later changes to R_Date are not seen
    ''' here.
    ''' </summary>
    Private tR_Date As String = R_Date
    ''' <summary>
    ''' Each form instance gets its own OleDb adapter and SQLite adapter, and datasets DS and tDS.
    ''' </summary>
    Private AAdapt As New OleDb.OleDbDataAdapter
    Private LAdapt As New SQLiteDataAdapter
    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private tSrvrConnectionString As String = ""
#End Region

#Region "Recored Count & Varible"
    ''' <summary>
    ''' Numeric fields start at zero until assigned.
    ''' </summary>
    Private Maden, Daen, SO, SumRate, SolRet, R As Double
    Private NumInv, NumB, NumQ, NumQ1, NumQ2 As Integer
    Private ACC_D_NumB As Integer
#End Region

#End Region

End Class
