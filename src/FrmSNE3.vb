' Designer-side part of a Windows Forms form that declares its grid columns, buttons and text
' boxes, plus the form-level state shared by its handlers. The constructor runs
' InitializeComponent, and Dispose tears down the component container before the base form.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Globalization.CultureInfo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so event handlers elsewhere in the class can attach to these columns
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents CmdMake As System.Windows.Forms.Button
    Friend WithEvents CmdRef1 As System.Windows.Forms.Button
    Friend WithEvents SumLines1 As System.Windows.Forms.TextBox
    Friend WithEvents CmdRef2 As System.Windows.Forms.Button
    Friend WithEvents SumLines2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These fields live as long as the form instance, so any value set by one handler is still
    ''' there when the next handler runs.
    ''' </summary>
    Dim SFind As String
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim dano As Boolean
    ''' <summary>
    ''' These four ListBox objects are created with New when the form instance is built, so they
    ''' already exist before the constructor body runs.
    ''' </summary>
    Dim Width_List As New ListBox()
    Dim Field_List As New ListBox()
    Dim Caption1_List As New ListBox()
    Dim Caption2_List As New ListBox()
    Private bDoNotEdit As Boolean = False
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Because i, j and NumB are form-level, every method that uses them as counters shares the
    ''' same variables.
    ''' </summary>
    Dim i, j, NumB As Integer
    Dim NumRec As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' components is touched only on an explicit Dispose (disposing True) and only if it
            ' was created, which avoids a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
