' Builds a date filter for record queries and lays out the grid and subtotal boxes; both routines
' skip runtime errors.
Imports Analog
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Partial Public Class FrmBAA73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills SS by reference; Access needs # around the date, the other databases quotes.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] = #" & Format(SDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"
        End If
        ' Only rows with CodeInv of 8 or more are kept.
        SS = SS & " And [CodeInv] >= 8"
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns.Item(0).Width = 100
            .Columns.Item(2).Width = 100
            .Columns.Item(3).Width = 100
            .Columns.Item(4).Width = 100
            ' Column 1 takes the width left after four fixed 100-pixel columns.
            .Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' With SubTotal 300 wide, each box gets 100.
        SEatin.Width = CInt(SubTotal.Width / 3)
        STakeaway.Width = CInt(SubTotal.Width / 3)
        SDelivery.Width = CInt(SubTotal.Width / 3)
    End Sub


End Class
