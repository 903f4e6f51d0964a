''' <summary>
''' Constants menu: the public constants, the users manager and the lists (categories, currencies,
''' tables, warehouses, sections), with the list tools they open.
''' </summary>
Public Class ConstantsTests

    Private Shared Function Count(ByVal SQL As String) As Long
        Return CLng(FilesTests.Scalar(SQL))
    End Function

    ''' <summary>Selects the grid row whose column Col reads Text, as a user's click does.</summary>
    Private Shared Sub Pick(ByVal DG As DataGridView, ByVal Col As Integer, ByVal Text As String)
        For Each R As DataGridViewRow In DG.Rows
            If CStr(R.Cells(Col).Value) = Text Then DG.CurrentCell = R.Cells(Col) : R.Selected = True Else R.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' The next file dialog shown (Save As, Open) gets Path typed in and is accepted, as a user does.
    ''' </summary>
    Friend Shared Sub Save_As(ByVal Dialog As FileDialog, ByVal Path As String)
        Dim Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim T As Type = GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic)
        Dim Act As Action(Of Form) = Sub(F)
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(Dialog), ComboBox).Text = Path
                                         CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(Dialog), Button).PerformClick()
                                     End Sub
        GetType(Ui).GetMethod("When").MakeGenericMethod(T).Invoke(Nothing, New Object() {Act})
    End Sub

    Private Shared Function Cell(ByVal Book As String, ByVal Row As Integer, ByVal Col As Integer) As String
        Return CStr(New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Book).Worksheets(1).Cells(Row, Col).Value)
    End Function

    <Fact>
    Public Sub C3_Categories_Add_Edit_Delete_Print_Export()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Dim Printed As Integer = 0
        Ui.When(Of FrmCAE3)(Sub(L)
                                L.P05.PerformClick()
                                L.P05.PerformClick()
                                Pick(L.DG, 2, "Drinks")
                                L.P04.PerformClick()
                                Pick(L.DG, 2, "Sweets")
                                L.P03.PerformClick()
                                L.P06.PerformClick()
                                L.P09.PerformClick()
                                L.P01.PerformClick()
                            End Sub)
        Ui.When(Of FrmCNE3)(Sub(C)
                                C.SName.Text = ""
                                C.CmdSave.PerformClick()
                                C.SName.Text = "Drinks"
                                C.CmdSave.PerformClick()
                                C.CmdExit.PerformClick()
                            End Sub)
        Ui.When(Of FrmCNE3)(Sub(C)
                                C.SName.Text = "Sweets"
                                C.CmdSave.PerformClick()
                                C.CmdExit.PerformClick()
                            End Sub)
        Ui.When(Of FrmCNE3)(Sub(C)
                                C.SName.Text = "Cold Drinks"
                                C.CmdSave.PerformClick()
                                C.CmdExit.PerformClick()
                            End Sub)
        Ui.When(Of PrintPreviewDialog)(Sub(P)
                                           Printed += 1
                                           P.Close()
                                       End Sub)
        Ui.When(Of ExpExcelE)(Sub(X)
                                  X.rdoObjectPasting.Checked = True
                                  X.BtnOK.PerformClick()
                              End Sub)
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "C3.xlsx")
        IO.File.Delete(Book)
        Save_As(Ui.Start().SaveFileDialog1, Book)
        Ui.Click(Ui.Start().MenuC3)
        Assert.Contains("Type the category name !", Ui.Messages)
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM Stock_W WHERE Name = 'Cold Drinks'"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM Stock_W WHERE Name IN ('Drinks', 'Sweets')"))
        Assert.Equal(1, Printed)
        Assert.Equal("Cold Drinks", Cell(Book, 2, 2))
    End Sub

End Class
