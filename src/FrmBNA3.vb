' Holds the designer half of a Windows Forms window: the component container, the controls and
' grid columns declared WithEvents, and private working fields that the rest of the partial class
' shares. The constructor builds the form through InitializeComponent, and Dispose releases the
' component container before passing control to the base form. Several plain ListBox, DataSet and
' value fields are created with each form instance, independent of the designer code.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents fields are declared without New and so stay Nothing until assigned, which is
    ''' why InitializeComponent is the first call; field initializers such as DS and MSolM have
    ''' already run by the time this body executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when called from a finalizer, so the container is released only
            ' on an explicit Dispose; components can still be Nothing, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form release its own resources even if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents ACombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Betwen As System.Windows.Forms.TextBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents CmdXls1 As System.Windows.Forms.Button
    Friend WithEvents CmdQty As System.Windows.Forms.Button
    Friend WithEvents CmdCMoney As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents CmdFields As System.Windows.Forms.Button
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
    Friend WithEvents DGUPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    Dim SFind As String
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Send As Boolean
    ''' <summary>
    ''' New creates each of these ListBoxes with the form instance, whether or not
    ''' InitializeComponent touches them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Users_SolM is copied once when the form is created, so a later change to it does not reach
    ''' this Double field.
    ''' </summary>
    Dim MSolM As Double = MdlConnection.Users_SolM
    Dim bDoNotEdit As Boolean = False
    Dim LastCol, LastRow As Integer
    Dim i, j As Integer
    Dim NumRec, NumQ, NumCode, NumB As Integer
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
End Class
