' Declares part of a Windows form: disposal of its component container, grid column fields,
' per-form working state and a constructor that builds the controls.
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DGNumDoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    Dim BCode As Byte = 0

    Dim DS As New DataSet
    Dim SFind, NoInv As String
    ''' <summary>
    ''' These ListBoxes are created with each form instance, and nothing in this part adds them to
    ''' the form.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Ok, Ayman, Send As Boolean
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim LastCol, LastRow As Integer
    Dim bDoNotEdit As Boolean = False
    Dim NumRec, NumInv, i, j, k As Integer
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
