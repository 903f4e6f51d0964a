' Presets a From/To date range from the shared FoFo, t_NumInv and CardG_Date1 values, as either a
' calendar month or a week of the year, then closes with OK or Cancel.
Imports RESTAURANT.MdlConnection
Imports RESTAURANT.Module1
Public Class OptionsE
    Private Sub OptionsE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When FoFo is 0, t_NumInv is the month number, and the dates are built as day/month/year
        ' text.
        If FoFo = 0 Then
            FDate.Value = "01/" & t_NumInv & "/" & CardG_Date1.Year
            ' This is stored first so that Days_In_Month measures the chosen month.
            CardG_Date1 = FDate.Value
            TDate.Value = Days_In_Month(CardG_Date1) & "/" & t_NumInv & "/" & CardG_Date1.Year

        Else
            CardG_Date1 = "01/01/" & CardG_Date1.Year
            ' For week 3, From is 1 January plus 15 days and To is six days later. Week 1 runs
            ' from 1 January, which the sheet also counts as week 1.
            CardG_Date1 = DateAdd(DateInterval.WeekOfYear, t_NumInv - 1, CardG_Date1)
            FDate.Value = DateAdd("D", 1, CardG_Date1)
            TDate.Value = DateAdd("D", 6, FDate.Value)
            ' Week 1 thus spans 1 to 8 January, because To was set from 2 January before From
            ' moves back.
            If t_NumInv = 1 Then FDate.Value = CardG_Date1
        End If
        Me.AcceptButton = BtnOK

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' This lets the ShowDialog caller tell OK from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
