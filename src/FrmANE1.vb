' Declares the designer half of a Windows form whose controls support editing one record at a
' time: text fields for notes, fax and discount, address and type combo boxes, a date picker, two
' radio options, a price button and first/previous/next/last buttons beside a search box. The
' constructor builds the controls, and Dispose releases the designer's component container before
' the base form.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmANE1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets Handles clauses attach to whatever instance is assigned
    ''' to the field, so replacing a control moves its handlers to the new one.
    ''' </summary>
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents CodeR As System.Windows.Forms.TextBox
    Friend WithEvents NameR As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Fax As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Addr4 As System.Windows.Forms.ComboBox
    Friend WithEvents Addr3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CmdPrice As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TSaleE As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TPayE As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button

    ''' <summary>
    ''' Each form instance starts with its own empty DataSet.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Mos starts at 1 and NumRec at 0, while Ok and LNoName are both Boolean and start False.
    ''' </summary>
    Private Mos As Byte = 1, NumRec As Long = 0, Ok, LNoName As Boolean
    ''' <summary>
    ''' The trailing As String types both LCode and SNoName, which start as Nothing; only RMoney is
    ''' a ListBox.
    ''' </summary>
    Dim RMoney As New ListBox, LCode, SNoName As String
    Private SolM As New ListBox
    Private Id_Number As New ListBox

    ''' <summary>
    ''' Field initializers above run before this body, so DS and the list boxes already exist when
    ''' InitializeComponent executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally, base disposal still runs if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
