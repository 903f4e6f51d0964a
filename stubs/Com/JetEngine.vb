' Stand-in for the JRO.JetEngine COM class (Jet Replication Objects), made by CreateObject("JRO.JetEngine").
' Here an Access file is an SQLite file (see stubs/OleDb), so compacting is a copy of the file named by
' Data Source= in the source connection string to the one in the destination string; like Jet, it
' will not write over an existing destination.
Imports System.IO

Namespace Global.JRO

    <System.Runtime.InteropServices.ProgId("JRO.JetEngine")>
    Public Class JetEngine

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal DestConnection As String)
            File.Copy(DataSource(SourceConnection), DataSource(DestConnection), False)
        End Sub

        Private Shared Function DataSource(ByVal Connection As String) As String
            For Each Part In Connection.Split(";"c)
                Dim KV = Part.Split(New Char() {"="c}, 2)
                If KV.Length = 2 AndAlso KV(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then Return KV(1).Trim()
            Next
            Throw New ArgumentException("No Data Source in " & Connection)
        End Function

    End Class

End Namespace
