Partial Class FrmQUABELIX3
    Inherits System.Windows.Forms.Form

End Class
