' Declares part of a Windows Forms form: control fields managed by the designer, a few private
' working fields, and a constructor that calls InitializeComponent.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports ADODB
Imports Microsoft.Win32
Imports System.ComponentModel
Imports Dlg = System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events, and Friend
    ''' makes the controls reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents txtUsers_ACC_T_Year As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Name15 As System.Windows.Forms.Label
    Friend WithEvents Code15 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtUsers_ACC_T_VAT As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Check16 As System.Windows.Forms.CheckBox
    Friend WithEvents Check17 As System.Windows.Forms.CheckBox
    Friend WithEvents Check20 As System.Windows.Forms.CheckBox
    Friend WithEvents Check8 As System.Windows.Forms.CheckBox
    Friend WithEvents Check94 As System.Windows.Forms.CheckBox
    Friend WithEvents Check87 As System.Windows.Forms.CheckBox
    Friend WithEvents Check95 As System.Windows.Forms.CheckBox
    Friend WithEvents Check99 As System.Windows.Forms.CheckBox
    Friend WithEvents Check18 As System.Windows.Forms.CheckBox
    Friend WithEvents Check19 As System.Windows.Forms.CheckBox
    Friend WithEvents Check15 As System.Windows.Forms.CheckBox
    Friend WithEvents Check93 As System.Windows.Forms.CheckBox
    Friend WithEvents Check27 As System.Windows.Forms.CheckBox
    Friend WithEvents Check6 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' tDS is created with the form, so it starts as an empty DataSet rather than Nothing.
    ''' </summary>
    Private tDS As DataSet = New DataSet
    Private NumRec As Long = 0
    ''' <summary>
    ''' Visual Basic array bounds give the last index, so ListNum holds 15 Longs (indices 0 through
    ''' 14), each starting at zero.
    ''' </summary>
    Private ListNum(14) As Long
    ''' <summary>
    ''' List_Id is created in code and is not added to any Controls collection here, so this
    ''' declaration alone does not show it on the form.
    ''' </summary>
    Private List_Id As ListBox = New ListBox

    ''' <summary>
    ''' Each new FrmCNE1 runs InitializeComponent once, during construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
