' Stand-in for the Scripting.FileSystemObject COM class (Windows Script Runtime), made by
' CreateObject("Scripting.FileSystemObject"). Drives lists this machine's drives from System.IO.DriveInfo.
Imports System.IO

Namespace Global.Scripting

    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public ReadOnly Property Drives As List(Of Drive)
            Get
                Return DriveInfo.GetDrives().Select(Function(D) New Drive(D)).ToList()
            End Get
        End Property

    End Class

    Public Class Drive
        Private ReadOnly Info As DriveInfo

        Friend Sub New(ByVal D As DriveInfo)
            Info = D
        End Sub

        ''' <summary>
        ''' 0 unknown, 1 removable, 2 fixed, 3 network, 4 CD-ROM, 5 RAM disk.
        ''' </summary>
        Public ReadOnly Property DriveType As Integer
            Get
                Select Case Info.DriveType
                    Case IO.DriveType.Removable : Return 1
                    Case IO.DriveType.Fixed : Return 2
                    Case IO.DriveType.Network : Return 3
                    Case IO.DriveType.CDRom : Return 4
                    Case IO.DriveType.Ram : Return 5
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The letter before ":" in a name like "E:\"; empty where drives have no letters.
        ''' </summary>
        Public ReadOnly Property DriveLetter As String
            Get
                Return If(Info.Name.Length >= 2 AndAlso Info.Name(1) = ":"c, Info.Name.Substring(0, 1), "")
            End Get
        End Property

        ''' <summary>
        ''' The name the drive is reached by, for a network drive its share.
        ''' </summary>
        Public ReadOnly Property ShareName As String
            Get
                Return If(Info.DriveType = IO.DriveType.Network, Info.Name, "")
            End Get
        End Property

    End Class

End Namespace
