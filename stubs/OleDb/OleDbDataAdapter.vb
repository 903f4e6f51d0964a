' Stand-in for System.Data.OleDb.OleDbDataAdapter: fills from the SQLite file behind the select
' command's OleDbConnection through System.Data.SQLite's adapter, which opens and closes a closed
' connection as OleDb's does. Only the members that the program calls.
Imports System.Data.SQLite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal SelectCommand As OleDbCommand)
            Me.SelectCommand = SelectCommand
        End Sub

        Public Sub New(ByVal SelectCommandText As String, ByVal SelectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(SelectCommandText, SelectConnection)
        End Sub

        Public Function Fill(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            Using Cmd As SQLiteCommand = SelectCommand.ToSQLite(), Adapter As New SQLiteDataAdapter(Cmd)
                Return Adapter.Fill(DataSet, SrcTable)
            End Using
        End Function

        ''' <summary>
        ''' Writes the table's changes through the commands that System.Data.SQLite's adapter has;
        ''' like OleDb's, it has none for changed rows unless they are given.
        ''' </summary>
        Public Function Update(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            Using Cmd As SQLiteCommand = SelectCommand.ToSQLite(), Adapter As New SQLiteDataAdapter(Cmd)
                Return Adapter.Update(DataSet, SrcTable)
            End Using
        End Function

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
