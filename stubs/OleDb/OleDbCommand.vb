' Stand-in for System.Data.OleDb.OleDbCommand and OleDbParameterCollection: the statement runs on
' the SQLite file behind its OleDbConnection, rewritten from Jet SQL by JetSql.Rewrite, with its
' values bound by position as Jet binds them. A DbCommand, as the program hands it to code that
' takes one. Only the members that the program calls, and those that DbCommand asks for.
Imports System.Data.Common
Imports System.Data.SQLite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Inherits DbCommand

        ' Holds the parameters until the statement runs.
        Private ReadOnly Store As New SQLiteCommand

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Public Shadows Property Connection As OleDbConnection
        Public Shadows ReadOnly Property Parameters As New OleDbParameterCollection(Store.Parameters)

        Public Sub New()
        End Sub

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        ''' <summary>
        ''' The statement as an SQLite command, its values in the order they were added, with dates
        ''' written as text into date columns taken as dates (JetSql.TextDates).
        ''' </summary>
        Friend Function ToSQLite() As SQLiteCommand
            Dim Cmd As New SQLiteCommand(JetSql.Rewrite(CommandText), Connection.SQLite())
            For Each Parameter As SQLiteParameter In Store.Parameters
                Dim Value As New SQLiteParameter
                Value.Value = Parameter.Value
                Cmd.Parameters.Add(Value)
            Next
            JetSql.TextDates(Cmd)
            Return Cmd
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Dim Cmd As SQLiteCommand = ToSQLite()
            Return New OleDbDataReader(Cmd, Cmd.ExecuteReader())
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using Cmd As SQLiteCommand = ToSQLite()
                Return Cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using Cmd As SQLiteCommand = ToSQLite()
                Return Cmd.ExecuteScalar()
            End Using
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal Behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SQLiteParameter
        End Function

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return Store.Parameters
            End Get
        End Property

        ' Not called: the connection is an OleDbConnection (Connection), and there are no transactions.
        Protected Overrides Property DbConnection As DbConnection
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal Value As DbConnection)
                Throw New NotSupportedException()
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

    End Class

    Public Class OleDbParameterCollection

        Private ReadOnly Values As SQLiteParameterCollection

        Friend Sub New(ByVal Values As SQLiteParameterCollection)
            Me.Values = Values
        End Sub

        ''' <summary>
        ''' Jet binds by position: the name is not used.
        ''' </summary>
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Dim Parameter As New SQLiteParameter
            Parameter.Value = Value
            Values.Add(Parameter)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub

    End Class

End Namespace
