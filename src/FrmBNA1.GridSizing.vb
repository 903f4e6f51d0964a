' Sets column widths and visibility for grids DG1 and DG2, and writes numeric values into DG1.
' DG1's layout depends on NumType, and Add_To_DG treats X1 as the row and Y1 as the column. Errors
' are resumed past, so a missing column or cell is skipped silently.
Imports System.Data.SqlClient
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Val gives 0 for non-numeric text, so only a NumType of exactly 1 hides the even
                ' columns.
                If Val(NumType.Text) <> 1 Then
                    .Columns(1).Width = 80
                    .Columns(2).Width = 80
                    .Columns(2).Visible = True
                    .Columns(3).Width = 80
                    .Columns(4).Width = 80
                    .Columns(4).Visible = True
                    .Columns(5).Width = 80
                    .Columns(6).Width = 80
                    .Columns(6).Visible = True
                    .Columns(7).Width = 80
                    .Columns(8).Width = 80
                    .Columns(8).Visible = True
                Else
                    ' Doubling the odd columns keeps 640 pixels either way (4 × 160 = 8 × 80), so
                    ' column 0's fill share is unchanged.
                    .Columns(1).Width = 160
                    .Columns(2).Visible = False
                    .Columns(3).Width = 160
                    .Columns(4).Visible = False
                    .Columns(5).Width = 160
                    .Columns(6).Visible = False
                    .Columns(7).Width = 160
                    .Columns(8).Visible = False
                End If

                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                .Columns(9).Visible = False
                .Columns(0).Width = 80
                .Columns(4).Width = 100
                .Columns(5).Width = 55
                .Columns(6).Width = 55
                .Columns(7).Width = 60
                .Columns(8).Width = 70
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If

    End Sub
    Private Sub Add_To_DG(ByVal XX As Byte, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal Z1 As Double, ByVal Z2 As Double)
        On Error Resume Next
        If XX = 1 Then
            ' The grid indexer takes the column then the row; a zero Z1 leaves the cell's existing
            ' value in place.
            If Z1 <> 0 Then DG1(Y1, X1).Value = Z1
            ' Nothing here resets this colour, so a cell stays purple after a later positive
            ' write.
            If Z1 < 0 Then DG1.Rows(X1).Cells(Y1).Style.ForeColor = Color.Purple
        End If
    End Sub
End Class
