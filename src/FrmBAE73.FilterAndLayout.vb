' Builds a WHERE clause that picks records whose [Date] equals the SDate value and whose CodeInv
' is 8 or more, and sizes the DG grid columns and the three subtotal boxes.
Imports System
Imports ADODB
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared

Partial Public Class FrmBAE73
    Inherits System.Windows.Forms.Form

    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.Access Then
            ' SS is replaced here, not appended to; if DatabaseType matches no branch, SS keeps
            ' its incoming value and only gets the CodeInv condition added.
            SS = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] = #" & Format(SDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"
        End If
        SS = SS & " And [CodeInv] >= 8"
        ' The MySQL conversion runs on the finished clause, so it also covers the CodeInv
        ' condition.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 100
            .Columns(2).Width = 100
            .Columns(3).Width = 100
            .Columns(4).Width = 100
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' Integer division, so a SubTotal width of 301 gives each box 100, leaving 1 pixel unused.
        SEatin.Width = SubTotal.Width \ 3
        STakeaway.Width = SubTotal.Width \ 3
        SDelivery.Width = SubTotal.Width \ 3
    End Sub

End Class
