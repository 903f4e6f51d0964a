' Lays out the columns of two grids on the form and writes numbers into the first grid, with all
' errors in both routines skipped by On Error Resume Next. DG_Size sizes DG1 according to whether
' NumType reads as 1, and gives DG2 fixed widths. Add_To_DG puts a nonzero value into a DG1 cell
' and colours negative values purple.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

#Region " Size and add to DG  "
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        Dim I As Integer
        Dim K As Integer
        If Index = 1 Then
            With DG1
                ' Val gives 0 for non-numeric text, so anything but 1 lands here and shows columns
                ' 1 to 8 as 80-pixel pairs; the 1 case hides each even column and doubles its
                ' partner to 160.
                If Val(NumType.Text) <> 1 Then
                    .Columns(1).Width = 80 : .Columns(2).Width = 80 : .Columns(2).Visible = True
                    .Columns(3).Width = 80 : .Columns(4).Width = 80 : .Columns(4).Visible = True
                    .Columns(5).Width = 80 : .Columns(6).Width = 80 : .Columns(6).Visible = True
                    .Columns(7).Width = 80 : .Columns(8).Width = 80 : .Columns(8).Visible = True
                Else
                    .Columns(1).Width = 160 : .Columns(2).Visible = False
                    .Columns(3).Width = 160 : .Columns(4).Visible = False
                    .Columns(5).Width = 160 : .Columns(6).Visible = False
                    .Columns(7).Width = 160 : .Columns(8).Visible = False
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
        Dim ZAR As Double
        Dim STR_E As String
        If XX = 1 Then
            If Z1 <> 0 Then
                ' The DataGridView indexer takes (column, row), so Y1 is the column and X1 the
                ' row, matching Rows(X1).Cells(Y1) below; a zero leaves the cell unchanged.
                DG1(Y1, X1).Value = Z1
            End If
            If Z1 < 0 Then DG1.Rows(X1).Cells(Y1).Style.ForeColor = Color.Purple
        End If
    End Sub
#End Region
End Class
