' Designer half of a Windows Forms form: the constructor builds the controls through
' InitializeComponent, Dispose releases the component container before the base form, and the
' class holds five grid text columns plus form-wide state (a DataSet, helper ListBox objects,
' flags and counters).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when no designer component was added, and disposing is
            ' False during finalization, when managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if releasing components throws.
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
    ''' As New applies to each name, so both variables get their own ListBox.
    ''' </summary>
    Dim Width_List, Field_List As New ListBox
    Dim Ok, Ayman, Send As Boolean
    Dim Caption1_List, Caption2_List As New ListBox
    Dim LastCol, LastRow As Integer
    Dim bDoNotEdit As Boolean = False
    Dim NumRec, NumInv, i, j, k As Integer
    Dim LRMoney, LSolM As New ListBox
End Class
