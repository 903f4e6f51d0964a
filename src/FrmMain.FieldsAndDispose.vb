' Declares the form's shared dataset and its SQL Server, OLE DB and MySQL adapters, plus its
' constructor and disposal.
Imports System.Diagnostics
Imports System.threading
Imports System.Windows.Forms.Application
Imports System
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim DS As New DataSet
    ''' <summary>
    ''' Set once when the form is created, with the time cut to midnight.
    ''' </summary>
    Private SDate As Date = Now.Date

    Dim Def_Open As Boolean = True
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter

    Dim Panel_Open As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base cleanup still runs if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
