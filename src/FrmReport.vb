' Hosts a Crystal Reports viewer and sets its zoom to 100 percent when the form loads.
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms

Public Class FrmReport

    Private Sub FrmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CrystalReportViewer1.Zoom(100)
    End Sub
End Class
