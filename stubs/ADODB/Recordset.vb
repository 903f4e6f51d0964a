' Stand-in for ADODB.Recordset, RecordsetClass, Fields and Field (ActiveX Data Objects, a COM
' library not had here): a keyset recordset read whole from the SQLite file behind an
' ADODB.Connection. AddNew/Update insert, and edits to a row of "Select * From Table ..." update
' that row by its rowid. Only the members that the program calls.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Namespace Global.ADODB

    Public Class Recordset

        Private Connection As SQLiteConnection
        Private Table As String
        Friend ReadOnly Names As New List(Of String)
        Private ReadOnly Types As New List(Of String)
        Private ReadOnly Rows As New List(Of Object())
        Private ReadOnly Changed As New List(Of Integer)
        Private Adding As Boolean
        Friend Position As Integer

        Public ReadOnly Property Fields As Fields
        Public ReadOnly Property State As Integer

        Public Sub New()
            Fields = New Fields(Me)
        End Sub

        ''' <summary>
        ''' Reads every row of Source. For "Select * From Table ..." the rowid comes first, so that
        ''' Update can find the row again.
        ''' </summary>
        Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, ByVal CursorType As CursorTypeEnum, ByVal LockType As LockTypeEnum)
            Dim Sql As String = JetSql.Rewrite(Source)
            Dim M As Match = Regex.Match(Sql, "^\s*SELECT\s+\*\s+FROM\s+(\[[^\]]+\]|\w+)(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Table = Nothing
            If M.Success Then
                Table = M.Groups(1).Value
                Sql = "SELECT rowid AS JetRowId, * FROM " & Table & M.Groups(2).Value
            End If
            Using Cmd As New SQLiteCommand(Sql, ActiveConnection.Inner), Reader As SQLiteDataReader = Cmd.ExecuteReader()
                For i As Integer = 0 To Reader.FieldCount - 1
                    Names.Add(Reader.GetName(i))
                    Types.Add(Reader.GetDataTypeName(i))
                Next
                While Reader.Read()
                    Dim Row(Reader.FieldCount - 1) As Object
                    Reader.GetValues(Row)
                    Rows.Add(Row)
                End While
            End Using
            Connection = ActiveConnection.Inner
            Position = 0
            _State = ObjectStateEnum.adStateOpen
        End Sub

        ''' <summary>
        ''' Rs("Name") stands for Rs.Fields("Name").
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Name As String) As Field
            Get
                Return Fields(Name)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Position >= Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            Update()
            Position += 1
        End Sub

        Public Sub AddNew()
            Update()
            Dim Row(Names.Count - 1) As Object
            For i As Integer = 0 To Row.Length - 1
                Row(i) = DBNull.Value
            Next
            Rows.Add(Row)
            Position = Rows.Count - 1
            Adding = True
        End Sub

        Friend Property Value(ByVal Index As Integer) As Object
            Get
                Return Rows(Position)(Index)
            End Get
            Set(ByVal NewValue As Object)
                ' A date field takes a date written as text as the date, as Jet's field does, and
                ' refuses other text (left Null).
                If TypeOf NewValue Is String AndAlso Types(Index) = "DATETIME" Then NewValue = If(IsDate(NewValue), CObj(CDate(NewValue)), DBNull.Value)
                ' A number field takes a number written as text as the number, so that it then compares
                ' and adds as a number.
                If TypeOf NewValue Is String AndAlso (Types(Index) = "DOUBLE" Or Types(Index) = "INTEGER") AndAlso IsNumeric(NewValue) Then NewValue = CDbl(NewValue)
                Rows(Position)(Index) = NewValue
                If Not Changed.Contains(Index) Then Changed.Add(Index)
            End Set
        End Property

        ''' <summary>
        ''' Writes the new or changed row: an insert after AddNew, else an update by rowid.
        ''' </summary>
        Public Sub Update()
            If Not Adding AndAlso Changed.Count = 0 Then Return
            Dim Row() As Object = Rows(Position)
            Using Cmd As New SQLiteCommand(Connection)
                Dim Columns As New List(Of String)
                For Each i As Integer In Changed
                    Columns.Add("[" & Names(i) & "]")
                    Cmd.Parameters.Add(New SQLiteParameter With {.Value = Row(i)})
                Next
                If Adding Then
                    Cmd.CommandText = "INSERT INTO " & Table & If(Columns.Count = 0, " DEFAULT VALUES", " (" & String.Join(", ", Columns) & ") VALUES (" & String.Join(", ", Columns.ConvertAll(Function(C) "?")) & ")")
                Else
                    Cmd.CommandText = "UPDATE " & Table & " SET " & String.Join(", ", Columns.ConvertAll(Function(C) C & " = ?")) & " WHERE rowid = ?"
                    Cmd.Parameters.Add(New SQLiteParameter With {.Value = Row(0)})
                End If
                Cmd.ExecuteNonQuery()
                If Adding Then Row(0) = Connection.LastInsertRowId
            End Using
            Changed.Clear()
            Adding = False
        End Sub

        ''' <summary>
        ''' Drops the row that AddNew opened, unwritten.
        ''' </summary>
        Public Sub CancelUpdate()
            If Adding Then Rows.RemoveAt(Position) : Position = Rows.Count
            Changed.Clear()
            Adding = False
        End Sub

        Public Sub Close()
            Names.Clear()
            Types.Clear()
            Rows.Clear()
            Changed.Clear()
            Adding = False
            _State = 0
        End Sub

    End Class

    Public Class RecordsetClass
        Inherits Recordset
    End Class

    Public Class Fields

        Private ReadOnly Owner As Recordset

        Friend Sub New(ByVal Owner As Recordset)
            Me.Owner = Owner
        End Sub

        ''' <summary>
        ''' The field of the current row named Name (any case).
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Name As String) As Field
            Get
                Return New Field(Owner, Owner.Names.FindIndex(Function(N) N.Equals(Name, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property

    End Class

    Public Class Field

        Private ReadOnly Owner As Recordset
        Private ReadOnly Index As Integer

        Friend Sub New(ByVal Owner As Recordset, ByVal Index As Integer)
            Me.Owner = Owner
            Me.Index = Index
        End Sub

        Public Property Value As Object
            Get
                Return Owner.Value(Index)
            End Get
            Set(ByVal NewValue As Object)
                Owner.Value(Index) = NewValue
            End Set
        End Property

    End Class

End Namespace
