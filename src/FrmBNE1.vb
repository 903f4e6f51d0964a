' Defines the form's disposal, the controls it declares, its working fields and its constructor.
' The controls include text boxes, labels, buttons, combo boxes, check boxes, a flow layout panel
' and a colour dialog. The constructor runs InitializeComponent, which WinForms uses to create and
' lay out these controls. Dispose releases the component container before handing off to the base
' Form.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form's Dispose still runs if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, meaning an explicit
            ' Dispose rather than finalization. The Nothing check covers a form that never created
            ' a component container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its window handle and child controls, so this call must run
            ' in both the explicit and the finalizer path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in this partial class bind to these controls'
    ''' events. Friend makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents PurF21 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents NumNow2 As System.Windows.Forms.TextBox
    Friend WithEvents NumIn2 As System.Windows.Forms.TextBox
    Friend WithEvents NumOut2 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Rased2 As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Rased1 As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents NumNow1 As System.Windows.Forms.TextBox
    Friend WithEvents NumIn1 As System.Windows.Forms.TextBox
    Friend WithEvents NumOut1 As System.Windows.Forms.TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents CHK As System.Windows.Forms.CheckBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents SolRet As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents CmdMove As System.Windows.Forms.Button
    Friend WithEvents CmdPrice As System.Windows.Forms.Button
    Friend WithEvents Cmd_Del As System.Windows.Forms.Button
    Friend WithEvents Cmd_Photo As System.Windows.Forms.Button
    Friend WithEvents CmdBarCode As System.Windows.Forms.Button
    Friend WithEvents SColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Style As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Maker As System.Windows.Forms.TextBox
    Friend WithEvents LColor As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Source As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CmdXls1 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CmdBar2 As System.Windows.Forms.Button
    Friend WithEvents CmdBar1 As System.Windows.Forms.Button
    Friend WithEvents GNum As System.Windows.Forms.CheckBox

#Region "Field"
    ''' <summary>
    ''' Each form instance gets its own three empty DataSets, created when the form is constructed,
    ''' so nothing is shared between open instances.
    ''' </summary>
    Dim DS As New DataSet, DS1 As New DataSet, DS2 As New DataSet, Origin As String = ""
    Dim NumRec As Integer, NumG As Integer
    ''' <summary>
    ''' These ListBox objects are created in memory but are not added to the form's Controls by this
    ''' code.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' bDoNotEdit starts False explicitly; the other Boolean fields default to False as well.
    ''' </summary>
    Dim Ok As Boolean, Oky1 As Boolean, Oky2 As Boolean, bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The counter i is a class-level field, so its value persists between method calls instead of
    ''' resetting in each one.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer, FileName As String
    Dim LCode As String, LNameA As String, LRased1 As Double, LPurF12 As Double, LPurF22 As Double
    Dim LGroup As String, LType1 As String, LType2 As String, LMensure As String
    Dim LRMoney As New ListBox, LSolM As New ListBox
#End Region

    ''' <summary>
    ''' InitializeComponent has to run first, because until it does, the WithEvents control fields
    ''' are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
