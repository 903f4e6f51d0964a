' Designer half of a Windows form that holds grid column declarations and per-form state,
' releasing the designer component container on disposal. The constructor builds the controls
' first, and the fields below keep the form's data set, flags, search text and list controls for
' the rest of the class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes base disposal run even if releasing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so only the base class is
            ' cleaned up.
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
    ''' WithEvents lets the rest of the class handle these columns' events with Handles clauses.
    ''' </summary>
    Friend WithEvents DGSolM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumInv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    Dim DS As New System.Data.DataSet
    Dim Ok, Send As Boolean
    Dim SFind As String = ""
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    Dim LastCol As Integer, LastRow As Integer
    Dim bDoNotEdit As Boolean = False
    Dim NumRec, NumCodeD, i, j, k As Integer
    Dim LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' InitializeComponent must run first so that the designer-created controls exist before any
    ''' other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
