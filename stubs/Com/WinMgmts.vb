' Stand-in for Windows Management Instrumentation, reached by GetObject("WinMgmts:"), which Windows
' alone serves (Mono's GetObject binds no moniker). This module's GetObject is found before
' Microsoft.VisualBasic's, so the call stays as it is: "WinMgmts:" gives a service that knows the one
' class the program asks for, Win32_BaseBoard, whose single board's SerialNumber is this machine's ID
' (/etc/machine-id); any other path goes on to Microsoft.VisualBasic. On a machine without an ID the
' query fails, as it does on one without WMI. Nothing here makes or accepts a registration ID.
Imports System.IO

Public Module WinMgmts

    Public Function GetObject(ByVal PathName As String) As Object
        If PathName.ToLower() = "winmgmts:" Then Return New WmiService()
        Return Interaction.GetObject(PathName)
    End Function

    Public Class WmiService

        Public Function InstancesOf(ByVal ClassName As String) As List(Of BaseBoard)
            If ClassName <> "Win32_BaseBoard" Then Throw New ArgumentException("WMI stand-in: no class " & ClassName)
            Dim Id As String = File.ReadAllText("/etc/machine-id").Trim()
            If Id = "" Then Throw New IOException("This machine has no ID in /etc/machine-id")
            Return New List(Of BaseBoard) From {New BaseBoard With {.SerialNumber = Id}}
        End Function

    End Class

    Public Class BaseBoard
        Public Property SerialNumber As String
    End Class

End Module
