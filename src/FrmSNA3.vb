' Holds FrmSNA3's shared state: the Ok, Send and dano flags that coordinate saving and summing,
' the last search text, the counters used by the other partial file, and a constructor that builds
' the controls.
Imports System.Data.OleDb
Partial Public Class FrmSNA3
    Private SFind As String
    Dim DS As New DataSet
    Private Ok As Boolean
    Private Send As Boolean
    Private dano As Boolean
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Private bDoNotEdit As Boolean = False
    Private LastCol As Integer
    Private LastRow As Integer
    Private i As Integer
    Private j As Integer
    Private NumB As Int32
    Private NumRec As Int32

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
