' Fills the From and To date pickers from t_NumInv before the dialog shows. When FoFo is 0,
' t_NumInv is the month of a whole-month range; otherwise it is a week number counted from January
' 1.
Imports System.Windows.Forms
Public Class OptionsA

    Private Sub OptionsA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FoFo = 0 Then
            ' CDate parses this string in the current culture, so day-first order is assumed.
            FDate.Value = CDate("01/" & t_NumInv & "/" & CardG_Date1.Year)
            ' Updated first so that Days_In_Month measures the chosen month.
            CardG_Date1 = FDate.Value
            TDate.Value = Days_In_Month(CardG_Date1) & "/" & t_NumInv & "/" & CardG_Date1.Year
        Else
            CardG_Date1 = CDate("01/01/" & CardG_Date1.Year)
            ' Week 3 gives January 15; the range then runs January 16 to 22. Week 1 runs from
            ' January 1, which the sheet also counts as week 1.
            CardG_Date1 = DateAdd(DateInterval.WeekOfYear, (t_NumInv - 1), CardG_Date1)
            FDate.Value = DateAdd(DateInterval.Day, 1, CardG_Date1)
            TDate.Value = DateAdd(DateInterval.Day, 6, FDate.Value)
            ' TDate was already set from January 2, so week 1 spans January 1 to 8.
            If t_NumInv = 1 Then FDate.Value = CardG_Date1
        End If
        ' Pressing Enter clicks BtnOK.
        Me.AcceptButton = Me.BtnOK
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
