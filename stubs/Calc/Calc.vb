' Stand-in for the Windows calculator (Calc.exe), the host program that Services > Calculator starts
' with Shell("Calc.exe"): a plain window titled Calculator, which closes as any window does.
Module Calc

    Sub Main()
        System.Windows.Forms.Application.Run(New System.Windows.Forms.Form With {.Text = "Calculator"})
    End Sub

End Module
