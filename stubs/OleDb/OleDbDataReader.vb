' Stand-in for System.Data.OleDb.OleDbDataReader: the rows of an SQLite reader, handed on member
' by member (DataTable.Load takes it as a DbDataReader); closing it ends its command.
Imports System.Data.Common
Imports System.Data.SQLite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly Cmd As SQLiteCommand
        Private ReadOnly R As SQLiteDataReader

        Friend Sub New(ByVal Cmd As SQLiteCommand, ByVal R As SQLiteDataReader)
            Me.Cmd = Cmd
            Me.R = R
        End Sub

        ''' <summary>
        ''' Unlike OleDb's reader, which leaves its command alone, this also disposes the SQLite
        ''' command it was made with; DbDataReader's Dispose calls Close, so ending a Using block on
        ''' the reader disposes the command too.
        ''' </summary>
        Public Overrides Sub Close()
            R.Close()
            Cmd.Dispose()
        End Sub

        Public Overrides Function Read() As Boolean
            Return R.Read()
        End Function

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return R.HasRows
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return R(Name)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal Ordinal As Integer) As Object
            Get
                Return R(Ordinal)
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return R.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return R.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return R.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return R.RecordsAffected
            End Get
        End Property

        Public Overrides Function GetSchemaTable() As DataTable
            Return R.GetSchemaTable()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return R.NextResult()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return R.GetEnumerator()
        End Function

        Public Overrides Function GetName(ByVal Ordinal As Integer) As String
            Return R.GetName(Ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal Name As String) As Integer
            Return R.GetOrdinal(Name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal Ordinal As Integer) As String
            Return R.GetDataTypeName(Ordinal)
        End Function

        Public Overrides Function GetFieldType(ByVal Ordinal As Integer) As Type
            Return R.GetFieldType(Ordinal)
        End Function

        Public Overrides Function GetValue(ByVal Ordinal As Integer) As Object
            Return R.GetValue(Ordinal)
        End Function

        Public Overrides Function GetValues(ByVal Values() As Object) As Integer
            Return R.GetValues(Values)
        End Function

        Public Overrides Function IsDBNull(ByVal Ordinal As Integer) As Boolean
            Return R.IsDBNull(Ordinal)
        End Function

        Public Overrides Function GetBoolean(ByVal Ordinal As Integer) As Boolean
            Return R.GetBoolean(Ordinal)
        End Function

        Public Overrides Function GetByte(ByVal Ordinal As Integer) As Byte
            Return R.GetByte(Ordinal)
        End Function

        Public Overrides Function GetBytes(ByVal Ordinal As Integer, ByVal DataOffset As Long, ByVal Buffer() As Byte, ByVal BufferOffset As Integer, ByVal Length As Integer) As Long
            Return R.GetBytes(Ordinal, DataOffset, Buffer, BufferOffset, Length)
        End Function

        Public Overrides Function GetChar(ByVal Ordinal As Integer) As Char
            Return R.GetChar(Ordinal)
        End Function

        Public Overrides Function GetChars(ByVal Ordinal As Integer, ByVal DataOffset As Long, ByVal Buffer() As Char, ByVal BufferOffset As Integer, ByVal Length As Integer) As Long
            Return R.GetChars(Ordinal, DataOffset, Buffer, BufferOffset, Length)
        End Function

        Public Overrides Function GetDateTime(ByVal Ordinal As Integer) As DateTime
            Return R.GetDateTime(Ordinal)
        End Function

        Public Overrides Function GetDecimal(ByVal Ordinal As Integer) As Decimal
            Return R.GetDecimal(Ordinal)
        End Function

        Public Overrides Function GetDouble(ByVal Ordinal As Integer) As Double
            Return R.GetDouble(Ordinal)
        End Function

        Public Overrides Function GetFloat(ByVal Ordinal As Integer) As Single
            Return R.GetFloat(Ordinal)
        End Function

        Public Overrides Function GetGuid(ByVal Ordinal As Integer) As Guid
            Return R.GetGuid(Ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal Ordinal As Integer) As Short
            Return R.GetInt16(Ordinal)
        End Function

        Public Overrides Function GetInt32(ByVal Ordinal As Integer) As Integer
            Return R.GetInt32(Ordinal)
        End Function

        Public Overrides Function GetInt64(ByVal Ordinal As Integer) As Long
            Return R.GetInt64(Ordinal)
        End Function

        Public Overrides Function GetString(ByVal Ordinal As Integer) As String
            Return R.GetString(Ordinal)
        End Function

    End Class

End Namespace
