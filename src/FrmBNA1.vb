' Designer-side half of a Windows Forms window. It declares the form's controls as WithEvents
' fields and a set of private per-instance fields: three datasets, counters, flags, cached values,
' and a few ListBox objects created in code. The constructor runs InitializeComponent before
' anything else, and the Dispose override releases the designer's component container before the
' base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so that every WithEvents control field is assigned before
    ''' any later initialization code reads it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form is disposed even if releasing the component
        ' container throws.
        Try
            ' Components are released only when disposing is True, meaning the call came from
            ' Dispose rather than a finalizer. The Nothing check covers a form whose container was
            ' never created.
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
    ''' A WithEvents field hooks up any Handles-clause handlers when a control is assigned to it and
    ''' unhooks them from the old control. Assigning a new control therefore moves those handlers to
    ''' it.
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
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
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

    ''' <summary>
    ''' Each form instance creates its own three DataSet objects when it is constructed, so separate
    ''' windows do not share data.
    ''' </summary>
    Dim DS As New DataSet
    Dim DS1 As New DataSet
    Dim DS2 As New DataSet
    Dim Origin As String = ""
    Dim NumRec As Integer
    Dim NumG As Integer
    ''' <summary>
    ''' These ListBoxes are made with New rather than by the designer, and declaring them does not
    ''' place them on the form.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim Ok As Boolean
    ''' <summary>
    ''' In VB.NET, As Boolean applies to both names, so Oky1 and Oky2 are both Boolean and start as
    ''' False.
    ''' </summary>
    Dim Oky1, Oky2 As Boolean
    Dim bDoNotEdit As Boolean = False
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' As a field, i keeps its value between calls and is shared by every method of this instance
    ''' that uses it.
    ''' </summary>
    Dim i As Integer
    Dim FileName As String
    Dim LCode, LNameA As String
    ''' <summary>
    ''' All three values are Doubles and start at 0 until assigned.
    ''' </summary>
    Dim LRased1, LPurF12, LPurF22 As Double
    Dim LGroup, LType1, LType2, LMensure As String
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
End Class
