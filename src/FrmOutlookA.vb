''' <summary>
''' Sends a prepared message with one attachment, either through a locally installed Outlook or
''' through Gmail SMTP, as chosen by Users_ACC_T_EmailType. The caller fills the public fields
''' sSubject, sBody, sTo, sCC and sFilename before showing the form, and CmdOk reads them. The form
''' closes only once the message has been displayed or sent; on an exception it shows the error and
''' stays open.
''' </summary>
Public Class FrmOutlookA
    Private Outlook As Microsoft.Office.Interop.Outlook.Application
    Private Mail As Microsoft.Office.Interop.Outlook.MailItem
    Private Acc As Microsoft.Office.Interop.Outlook.Account
    Private GMail As New System.Net.Mail.MailMessage
    ''' <summary>
    ''' Set by the caller; sFilename must name an existing file, since both paths attach it.
    ''' </summary>
    Public sSubject, sBody, sTo, sCC, sFilename As String

    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        If Users_ACC_T_EmailType = "Outlook" Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Outlook = New Microsoft.Office.Interop.Outlook.Application()
                Mail = DirectCast(Outlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
                Mail.To = sTo
                Mail.CC = sCC
                Mail.Subject = sSubject
                Mail.Body = sBody
                ' Each POP3 account found replaces the previous choice, so with several the last
                ' one in Session.Accounts is used; with none, SendUsingAccount is left unset.
                For Each Acc In Outlook.Session.Accounts
                    If Acc.AccountType = Microsoft.Office.Interop.Outlook.OlAccountType.olPop3 Then
                        Mail.SendUsingAccount = Acc
                    End If
                Next
                Mail.Attachments.Add(sFilename)
                Me.Cursor = Cursors.Default
                ' Display opens the message for the user to review and send; nothing is sent from
                ' this code.
                Mail.Display()
                Me.Close()
            Catch ex As System.Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Try
                Me.Cursor = Cursors.WaitCursor
                '#################### Gmail  ######################
                GMail.Subject = sSubject
                ' MailAddressCollection.Add parses sTo, which may hold several comma-separated
                ' addresses.
                GMail.To.Add(sTo)
                If Not String.IsNullOrEmpty(sCC) Then GMail.CC.Add(sCC)
                GMail.Body = sBody
                GMail.Attachments.Add(New System.Net.Mail.Attachment(sFilename))
                GMail.From = New System.Net.Mail.MailAddress(Users_ACC_T_FromEmail & "@gmail.com")
                Using TOUser As New System.Net.Mail.SmtpClient("smtp.gmail.com")
                TOUser.EnableSsl = True
                TOUser.Credentials = New System.Net.NetworkCredential(Users_ACC_T_FromEmail & "@gmail.com", Users_ACC_T_FromPassword)
                ' The timeout is in milliseconds: 99999999 ms is about 27.8 hours.
                TOUser.Timeout = 99999999
                TOUser.Port = "587"
                TOUser.Send(GMail)
                End Using
                Me.Cursor = Cursors.Default
                Me.Close()
            Catch ex As System.Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Runs after success or failure. Disposing releases the attachment's file, and the
                ' fresh MailMessage means a retry does not add recipients and attachments to the
                ' old lists.
                GMail.Dispose()
                GMail = New System.Net.Mail.MailMessage
            End Try
        End If

    End Sub
    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

End Class
