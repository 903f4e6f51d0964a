Imports System.Windows.Forms
Imports MySql.Data.MySqlClient


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "MAIN MENÜ"

#End Region

End Class
