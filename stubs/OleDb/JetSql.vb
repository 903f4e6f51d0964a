' Stand-in for the Jet database engine behind Microsoft.Jet.OLEDB.4.0, shared by the stand-ins in
' stubs/OleDb (System.Data.OleDb) and stubs/ADODB: an .mdb or .dat file is an SQLite file here. This
' module turns a Jet connection string into an SQLite one and rewrites the few Jet-only forms that
' the program's statements use.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Data.SQLite

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        ''' <summary>
        ''' The Data Source of a Jet connection string as an SQLite connection string. The Jet password
        ''' is not used: the file has none. A missing file fails as it does in Jet.
        ''' </summary>
        Function ToSQLite(ByVal JetString As String) As String
            Dim Source As String = ""
            For Each Part As String In JetString.Split(";"c)
                Dim i As Integer = Part.IndexOf("="c)
                If i > 0 AndAlso Part.Substring(0, i).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then Source = Part.Substring(i + 1).Trim()
            Next
            Dim Builder As New SQLiteConnectionStringBuilder
            Builder.DataSource = MapPath(Source)
            Builder.FailIfMissing = True
            Return Builder.ToString()
        End Function

        ''' <summary>
        ''' A Windows path as a path on this machine: '\' becomes '/', and each part takes the case
        ''' that it has on disk (SQLite opens files itself, past Mono's MONO_IOMAP).
        ''' </summary>
        Function MapPath(ByVal FileName As String) As String
            Dim FilePath As String = FileName.Replace("\"c, "/"c)
            Dim Result As String = If(FilePath.StartsWith("/"), "/", "")
            For Each Part As String In FilePath.Split("/"c)
                If Part = "" Then Continue For
                Dim Folder As String = If(Result = "", ".", Result)
                Dim Name As String = Part
                If Directory.Exists(Folder) Then
                    Dim Entries() As String = Array.ConvertAll(Directory.GetFileSystemEntries(Folder), Function(E) Path.GetFileName(E))
                    If Array.IndexOf(Entries, Part) < 0 Then
                        Dim Other As String = Array.Find(Entries, Function(E) E.Equals(Part, StringComparison.OrdinalIgnoreCase))
                        If Other IsNot Nothing Then Name = Other
                    End If
                End If
                Result = Path.Combine(Result, Name)
            Next
            Return Result
        End Function

        ''' <summary>
        ''' Jet SQL as SQLite SQL. Outside quotes and brackets: #date# becomes a quoted date in the
        ''' form SQLite's provider stores dates in, '&amp;' becomes '||', and every parameter marker
        ''' (? or @Name) becomes ?, so that values bind by position as in Jet. "Delete * From"
        ''' becomes "Delete From", and DateAdd('d', N, D) SQLite's datetime(D, N || ' days').
        ''' </summary>
        Function Rewrite(ByVal Sql As String) As String
            Sql = Regex.Replace(Sql, "^(\s*DELETE)\s+\*(\s+FROM\b)", "$1$2", RegexOptions.IgnoreCase)
            Sql = Regex.Replace(Sql, "\bDateAdd\(\s*'d'\s*,\s*([^,()]+?)\s*,\s*([^,()]+?)\s*\)", "datetime($2, $1 || ' days')", RegexOptions.IgnoreCase)
            Dim Result As New StringBuilder
            Dim i As Integer = 0
            Do While i < Sql.Length
                Dim C As Char = Sql(i)
                Dim Close As Integer = -1
                Select Case C
                    Case "'"c, """"c
                        Close = Sql.IndexOf(C, i + 1)
                    Case "["c
                        Close = Sql.IndexOf("]"c, i + 1)
                    Case "#"c
                        Close = Sql.IndexOf("#"c, i + 1)
                        If Close > i Then
                            Result.Append(JetDate(Sql.Substring(i + 1, Close - i - 1)))
                            i = Close + 1
                            Continue Do
                        End If
                    Case "&"c
                        Result.Append("||")
                        i += 1
                        Continue Do
                    Case "@"c
                        Dim Marker As Match = Regex.Match(Sql.Substring(i), "^@\w+")
                        Result.Append("?")
                        i += Math.Max(Marker.Length, 1)
                        Continue Do
                End Select
                If Close < 0 Then Close = If(C = "'"c OrElse C = """"c OrElse C = "["c, Sql.Length - 1, i)
                Result.Append(Sql, i, Close - i + 1)
                i = Close + 1
            Loop
            Return Result.ToString()
        End Function

        ''' <summary>
        ''' Jet takes a date written as text (as the regional settings write dates, day first here) that
        ''' an INSERT or UPDATE puts into or compares with a date column of its table, as a quoted value
        ''' or as a parameter, as that date: such text becomes the date in the form that #date# becomes.
        ''' Other text stays text. Cmd's text has been through Rewrite.
        ''' </summary>
        Sub TextDates(ByVal Cmd As SQLiteCommand)
            Dim Sql As String = Cmd.CommandText
            Dim Target As Match = Regex.Match(Sql, "^\s*(?:INSERT\s+INTO|UPDATE)\s+\[?(\w+)\]?\s*(?:\(([^)]*)\)\s*VALUES\s*\()?", RegexOptions.IgnoreCase)
            If Not Target.Success Then Return
            Dim Dates As New List(Of String)
            Using Info As New SQLiteCommand("PRAGMA table_info([" & Target.Groups(1).Value & "])", Cmd.Connection), R As SQLiteDataReader = Info.ExecuteReader()
                While R.Read()
                    If R("type").ToString().StartsWith("DATE", StringComparison.OrdinalIgnoreCase) Then Dates.Add(R("name").ToString().ToUpperInvariant())
                End While
            End Using
            Dim Columns() As String = Regex.Replace(Target.Groups(2).Value, "[\[\]\s]", "").ToUpperInvariant().Split(","c)
            Dim Marker As Integer = -1
            Dim Value As MatchEvaluator =
                Function(M As Match)
                    If M.Value = "?" Then Marker += 1
                    ' The column that the value is set into or compared with, else the one of its place in VALUES (...).
                    Dim Before As String = Sql.Substring(0, M.Index)
                    Dim Column As String = Regex.Match(Before, "\[?(\w+)\]?\s*(?:=|<>|<=|>=|<|>)\s*$").Groups(1).Value.ToUpperInvariant()
                    If Column = "" AndAlso Target.Groups(2).Success AndAlso M.Index >= Target.Length Then
                        Dim Place As Integer = Regex.Replace(Before.Substring(Target.Length), "'(?:[^']|'')*'|[^,]", "").Length
                        If Place < Columns.Length Then Column = Columns(Place)
                    End If
                    Dim Text As Object = If(M.Value <> "?", M.Value.Trim("'"c), If(Marker < Cmd.Parameters.Count, Cmd.Parameters(Marker).Value, Nothing))
                    Dim D As DateTime
                    If Not Dates.Contains(Column) OrElse Not TypeOf Text Is String OrElse Not DateTime.TryParse(CStr(Text), CultureInfo.CurrentCulture, DateTimeStyles.None, D) Then Return M.Value
                    Dim Stored As String = D.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    If M.Value <> "?" Then Return "'" & Stored & "'"
                    Cmd.Parameters(Marker).Value = Stored
                    Return M.Value
                End Function
            Cmd.CommandText = Regex.Replace(Sql, "'(?:[^']|'')*'|\?", Value)
        End Sub

        ''' <summary>
        ''' A Jet date literal (month/day/year as Jet reads it, or year-month-day, with an optional
        ''' time) as 'yyyy-MM-dd HH:mm:ss'.
        ''' </summary>
        Private Function JetDate(ByVal Text As String) As String
            Dim M As Match = Regex.Match(Text, "^\s*([0-9]+)[^0-9]([0-9]+)[^0-9]([0-9]+)(?:\s+([0-9]+):([0-9]+)(?::([0-9]+))?)?")
            If Not M.Success Then Return "#" & Text & "#"
            Dim G(5) As Integer
            For k As Integer = 1 To 6
                If M.Groups(k).Success Then G(k - 1) = Integer.Parse(M.Groups(k).Value, CultureInfo.InvariantCulture)
            Next
            Dim Y As Integer = G(2), Mo As Integer = G(0), D As Integer = G(1)
            If M.Groups(1).Value.Length = 4 Then Y = G(0) : Mo = G(1) : D = G(2)
            If Mo > 12 Then Mo = D : D = G(0)
            If Y < 100 Then Y += If(Y < 30, 2000, 1900)
            Return "'" & New DateTime(Y, Mo, D, G(3), G(4), G(5)).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

    End Module

End Namespace
