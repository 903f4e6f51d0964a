' Stand-in for the Outlook program reached through Microsoft.Office.Interop.Outlook, which is not to
' be had here. A plain mail client with no accounts: Display writes the message (To, CC,
' subject, attachments' names and body) to a text file in the folder "Outbox" beside the exe, one
' file per message, named by the time it was written.
Imports System.IO

Namespace Global.Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlAccountType
        olPop3 = 1
    End Enum

    Public Class Application
        Private ReadOnly Space As New [NameSpace]

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Return New MailItem
        End Function

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return Space
            End Get
        End Property
    End Class

    Public Class [NameSpace]
        ''' <summary>
        ''' No mail profile is set up here, so the list is empty.
        ''' </summary>
        Public ReadOnly Property Accounts As New List(Of Account)
    End Class

    Public Class Account
        Public Property AccountType As OlAccountType
    End Class

    Public Class Attachments
        Friend ReadOnly Files As New List(Of String)

        Public Sub Add(ByVal Source As Object)
            Files.Add(CStr(Source))
        End Sub
    End Class

    Public Class MailItem
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property SendUsingAccount As Account
        Public ReadOnly Property Attachments As New Attachments

        Public Sub Display()
            Dim Folder As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "Outbox")
            Directory.CreateDirectory(Folder)
            Dim Msg As New System.Text.StringBuilder
            Msg.AppendLine("To: " & [To])
            Msg.AppendLine("CC: " & CC)
            Msg.AppendLine("Subject: " & Subject)
            For Each F In Attachments.Files
                Msg.AppendLine("Attachment: " & Path.GetFileName(F.Replace("\", "/")))
            Next
            Msg.AppendLine()
            Msg.AppendLine(Body)
            File.WriteAllText(Path.Combine(Folder, Date.Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt"), Msg.ToString())
        End Sub
    End Class

End Namespace
