''' <summary>
''' The English grid printout: ClassPrinterA's printout, left to right.
''' </summary>
Public Class ClassPrinterE

    Public Shared Sub Print_DataGridView(ByVal DG As DataGridView)
        ClassPrinterA.Print_Grid(DG, False)
    End Sub

End Class
