''' <summary>
''' Invoices menu, I15 Invoices Payment on a new company's own settings: the payment screens have no
''' Save of their own and save through the question that Close asks.
''' </summary>
Public Class PaymentsTests

    ''' <summary>
    ''' With Automatic Confirm turned on in Public Constants (I15 offers confirmed invoices only), a
    ''' credit sale of 10, then 4 paid in English and the 6 left in Arabic, each saved by answering
    ''' the question that Close asks.
    ''' </summary>
    <Fact>
    Public Sub I15_Payment_Saves_On_Close_On_A_New_Company()
        InvoicesTests.Login()
        InvoicesTests.Customer("10405")
        Ui.When(Of FrmCNE1)(Sub(F)
                                F.Check12.Checked = True
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuC1)
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    InvoicesTests.Type(F, 2, 0, "501")
                                    InvoicesTests.Type(F, 8, 0, "2")
                                    F.NumInv.Text = "S21"
                                    F.SCode.Text = "10405"
                                    F.TPay.Text = "Credit"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI11)
        Ui.Messages.Clear()
        Dim Pay = Sub(F As Form, Amount As String, Close As Button)
                      Try
                          InvoicesTests.Type(F, 1, 0, "10405", "DG")
                          InvoicesTests.Raise(F, "DG_KeyDown", F.Controls.Find("DG", True)(0), New KeyEventArgs(Keys.Enter))
                          InvoicesTests.Type(F, 5, 0, Amount, "DG")
                      Finally
                          Close.PerformClick()
                      End Try
                  End Sub
        Ui.When(Of FrmSPE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSQE1)(Sub(F) Pay(F, "4", F.CmdExit))
        Ui.When(Of FrmSLE1)(Sub(F) F.P03.PerformClick())
        Ui.Click(Ui.Start().MenuI15)
        xLang = 0
        Try
            Ui.When(Of FrmSPA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQA1)(Sub(F) Pay(F, "6", F.CmdExit))
            Ui.When(Of FrmSLA1)(Sub(F) F.P03.PerformClick())
            Ui.Click(Ui.Start().MenuI15)
        Finally
            xLang = 1
        End Try
        Assert.Equal({LMessage(17), LMessage(17)}, Ui.Messages)
        Assert.Equal("10", FilesTests.Scalar("SELECT SolPay + 0 FROM Stock_F WHERE NumInv = 'S21'") & "")
        Assert.Equal("4 10405, 6 10405", FilesTests.Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', D.Maden + 0, E.Code) ORDER BY D.Number SEPARATOR ', ') FROM ACC_D D JOIN ACC_E E ON E.Number = D.Number WHERE D.NoInvE = 'Receipt Voucher'"))
    End Sub

End Class
