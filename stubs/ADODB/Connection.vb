' Stand-in for ADODB.Connection (ActiveX Data Objects, a COM library not had here): a connection on
' a Jet .mdb file that is an SQLite file, through System.Data.SQLite. Only the members that the
' program calls.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Namespace Global.ADODB

    Public Enum ObjectStateEnum
        adStateOpen = 1
    End Enum

    Public Enum CursorTypeEnum
        adOpenKeyset = 1
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Class Connection

        Friend Inner As SQLiteConnection

        Public Sub Open(ByVal ConnectionString As String, Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If State = ObjectStateEnum.adStateOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Inner = New SQLiteConnection(JetSql.ToSQLite(ConnectionString))
            Inner.Open()
        End Sub

        ''' <summary>
        ''' Runs a statement. Jet's "INSERT INTO Table IN 'File' SELECT ..." writes into another file:
        ''' here that file is attached for the statement.
        ''' </summary>
        Public Sub Execute(ByVal CommandText As String)
            Dim M As Match = Regex.Match(CommandText, "^\s*INSERT\s+INTO\s+(\S+)\s+IN\s+'([^']*)'\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not M.Success Then
                Run(CommandText)
                Return
            End If
            Run("ATTACH DATABASE ? AS JetIn", JetSql.MapPath(M.Groups(2).Value))
            Try
                Run("INSERT INTO JetIn." & M.Groups(1).Value & " " & M.Groups(3).Value)
            Finally
                Run("DETACH DATABASE JetIn")
            End Try
        End Sub

        Private Sub Run(ByVal Sql As String, ParamArray Values() As Object)
            Using Cmd As New SQLiteCommand(JetSql.Rewrite(Sql), Inner)
                For Each Value As Object In Values
                    Cmd.Parameters.Add(New SQLiteParameter With {.Value = Value})
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Inner.Close()
            Inner = Nothing
        End Sub

        Public ReadOnly Property State As Integer
            Get
                Return If(Inner Is Nothing, 0, ObjectStateEnum.adStateOpen)
            End Get
        End Property

    End Class

End Namespace
