' Handles the toolbar buttons and grid keys of a form that lists records for a date range. The
' buttons print the grid with a header and a totals footer, refresh it, open the FrmFixedA and
' export dialogs, or open a detail form for the selected row. Shared values such as T_NumRec,
' tCode and PassGo carry the selected row's number and the dialog results to the forms opened
' afterwards.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Drawing.Design
Imports System.Type
Imports MySql.Data.MySqlClient

Imports Microsoft.VisualBasic

#End Region

Partial Public Class FrmANA4
    Inherits System.Windows.Forms.Form




    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = NameKh & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' The currency label decides which T_NumRec value is set while FrmFixedA is shown: 49 when
        ' the label reads mixed currencies, otherwise 48.
        If SMoney.Text = "العملة المستخدمة : مختلفة" Then
            T_NumRec = 49 : FrmFixedA.ShowDialog(Me)
        Else
            T_NumRec = 48 : FrmFixedA.ShowDialog(Me)
        End If
        ' In a one-line If, both colon-separated calls fall under the condition, so fields are
        ' re-read and the grid refreshed only when PassGo is true.
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If DG.RowCount > 0 Then
            DG.Focus()
            ' Column 0 of the current row holds the record number, and Val turns an empty or
            ' non-numeric cell into 0, which ends the handler.
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If T_NumRec = 0 Then Exit Sub
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec
                ' The reader is read once, and tCode changes only when a row was found; otherwise
                ' it keeps its earlier value. Each branch closes its reader before the next
                ' command runs on the shared command.
                GDR = GSQLCmd.ExecuteReader : GDR.Read() : If GDR.HasRows = True Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : If AccessDR.HasRows = True Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & T_NumRec
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : If MyDR.HasRows = True Then tCode = MyDR("Code")
                MyDR.Close()
            End If
            Dim tFrm As New FrmAAA2
            ' Users_Check(10) decides whether FrmAAA2 opens modeless or modal.
            If Users_Check(10) = True Then tFrm.Show(Me) Else tFrm.ShowDialog(Me)
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row on Enter, so the
            ' current row stays the one the user picked.
            e.SuppressKeyPress = True

            GSearch(0) = ""
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value) : tCodeR = ""
            ' Is_Save(0) is cleared here so that only a save made in FrmANA1 triggers the refresh
            ' below.
            New_Edit(0) = P04.Enabled : Is_Save(0) = False
            If T_NumRec = 0 Then Exit Sub

            Dim Frm As New FrmANA1
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            ' After a modeless Show this check runs at once, so a save made later in that form
            ' does not refresh the grid here.
            If Is_Save(0) = True Then Flex_Ref()

        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Each formatted cell sets the grid-wide defaults again, giving light green rows that
        ' alternate with white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
