' Runs the toolbar buttons and grid events of a form that lists records in the grid DG. Printing
' and Excel export hand DG to shared helpers, while the refresh button and the settings dialog
' reload it through Flex_Ref. Opening a row puts its first-column number into the shared T_NumRec
' before the next form is created, so that form can find the record. Shared values such as
' T_NumRec, PassGo, Is_Save and tCode carry state between this form and the dialogs it opens.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Header and Footer are set before the print call so the printer helper can use them.
        Header = NameKh & " - From " & F_Date & " To " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
        ClassPrinterE.Print_DataGridView(DG)

    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click

        ' T_NumRec tells FrmFixedE which setup to show: 149 when the label reads a different
        ' currency, otherwise 148.
        If SMoney.Text = "Currency Used : Different" Then
            T_NumRec = 149
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 148
            FrmFixedE.ShowDialog(Me)
        End If

        ' PassGo comes from the dialog, and fields and grid are reloaded only when it is true.
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click

        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)

    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click

        Dim tFrm As FrmAAE2

        If DG.RowCount > 0 Then
            DG.Focus()
            ' Val turns a blank or non-numeric first cell into 0, which exits before any lookup.
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If T_NumRec = 0 Then Exit Sub

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec

                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' tCode is set only when a row matches, so otherwise it keeps its earlier value.
                If GDR.HasRows Then
                    tCode = GDR("Code")
                End If
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & T_NumRec

                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tCode = AccessDR("Code")
                End If
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & T_NumRec
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    tCode = MyDR("Code")
                End If
                MyDR.Close()
            End If

            tFrm = New FrmAAE2
            ' Users_Check(10) chooses between a modeless and a modal form.
            If Users_Check(10) Then
                tFrm.Show(Me)
            Else
                tFrm.ShowDialog(Me)
            End If

        End If

    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        ' Any runtime error in this handler is passed over, and the next line runs.
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving to the next row, so CurrentRow stays the
            ' chosen one.
            e.SuppressKeyPress = True
            GSearch(0) = ""
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            Is_Save(0) = False

            If T_NumRec = 0 Then Exit Sub

            Dim Frm As New FrmANE1
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

            ' Show returns at once, so Is_Save(0) is still False and no refresh happens here.
            ' After ShowDialog, it holds the value set in FrmANE1.
            If Is_Save(0) Then Flex_Ref()

        End If

    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Runs on every cell format, giving alternate rows light green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
End Class
