' Stand-in for System.Data.OleDb.OleDbConnection (Mono's throws NotImplementedException): a Jet
' connection on an .mdb/.dat file that is an SQLite file, through the System.Data.SQLite package.
' Only the members that the program calls.
Imports System.Data.SQLite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Private Inner As SQLiteConnection

        Public Property ConnectionString As String = ""

        ''' <summary>
        ''' The Jet functions that the program's statements call and SQLite lacks (SQLite has IIf).
        ''' </summary>
        Shared Sub New()
            For Each Name As String In {"VAL", "DAY", "MONTH", "YEAR"}
                Dim Jet As String = Name
                SQLiteFunction.RegisterFunction(Name, 1, FunctionType.Scalar, Nothing, New SQLiteInvokeDelegate(Function(Invoke, Args) JetFunction(Jet, Args)), Nothing)
            Next
        End Sub

        Private Shared Function JetFunction(ByVal Name As String, ByVal Args() As Object) As Object
            If Args(0) Is Nothing OrElse IsDBNull(Args(0)) Then Return DBNull.Value
            Select Case Name
                Case "VAL"
                    Return Conversion.Val(Convert.ToString(Args(0), Globalization.CultureInfo.InvariantCulture))
                Case Else
                    Dim D As DateTime = If(TypeOf Args(0) Is DateTime, CDate(Args(0)), DateTime.Parse(Args(0).ToString(), Globalization.CultureInfo.InvariantCulture))
                    Return If(Name = "DAY", D.Day, If(Name = "MONTH", D.Month, D.Year))
            End Select
        End Function

        Public Sub New()
        End Sub

        Public Sub New(ByVal ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        ''' <summary>
        ''' The SQLite connection on the file named by ConnectionString; a new one while closed.
        ''' </summary>
        Friend Function SQLite() As SQLiteConnection
            If Inner Is Nothing OrElse Inner.State = ConnectionState.Closed Then Inner = New SQLiteConnection(JetSql.ToSQLite(ConnectionString))
            Return Inner
        End Function

        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            SQLite().Open()
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Close()
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

    End Class

End Namespace
