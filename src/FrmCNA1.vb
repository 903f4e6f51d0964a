' Declares part of a Windows Forms form: text boxes, labels, a button and check boxes as
' event-bound fields, plus a data set, a record counter, a fifteen-slot number array and a list
' box kept as form-level state. The constructor only calls InitializeComponent.
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security
Imports System.Security.Cryptography.CryptographicException
Imports System.Data.OleDb
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any handler declared with Handles on these fields attach automatically
    ''' whenever a control is assigned to the field.
    ''' </summary>
    Friend WithEvents txtUsers_ACC_T_InvDigit As System.Windows.Forms.TextBox
    Friend WithEvents txtUsers_ACC_T_Year As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Name15 As System.Windows.Forms.Label
    Friend WithEvents Code15 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtUsers_ACC_T_VAT As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Check93 As System.Windows.Forms.CheckBox
    Friend WithEvents Check27 As System.Windows.Forms.CheckBox
    Friend WithEvents Check20 As System.Windows.Forms.CheckBox
    Friend WithEvents Check8 As System.Windows.Forms.CheckBox
    Friend WithEvents Check94 As System.Windows.Forms.CheckBox
    Friend WithEvents Check87 As System.Windows.Forms.CheckBox
    Friend WithEvents Check95 As System.Windows.Forms.CheckBox
    Friend WithEvents Check99 As System.Windows.Forms.CheckBox
    Friend WithEvents Check18 As System.Windows.Forms.CheckBox
    Friend WithEvents Check19 As System.Windows.Forms.CheckBox
    Friend WithEvents Check15 As System.Windows.Forms.CheckBox
    Friend WithEvents Check16 As System.Windows.Forms.CheckBox
    Friend WithEvents Check17 As System.Windows.Forms.CheckBox
    Friend WithEvents Check6 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Created empty when the form is constructed and shared by every member of the form.
    ''' </summary>
    Dim tDS As New DataSet
    Dim NumRec As Long = 0
    ''' <summary>
    ''' An upper bound of 14 gives fifteen elements, indexed 0 to 14, all starting at zero.
    ''' </summary>
    Dim ListNum(14) As Long
    ''' <summary>
    ''' Created as a standalone object; this declaration does not place it on the form.
    ''' </summary>
    Dim List_Id As New ListBox

    ''' <summary>
    ''' Field initializers run before this body, so tDS and List_Id already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
