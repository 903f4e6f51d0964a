Partial Class FrmSNA3
    Inherits System.Windows.Forms.Form

End Class
