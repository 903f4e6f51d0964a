Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Drawing.Imaging
Imports System.DateTime
Imports System
Imports System.Security.Cryptography
Imports System.Management

Partial Module Module6
    Dim DS As New DataSet
    Dim SQLiteConnection As New SQLiteConnection
   
    ''' <summary>
    ''' One shared command object that each method below replaces; every call runs on
    ''' SQLiteConnection, which must already be open.
    ''' </summary>
    Dim SQLiteCmd As SQLiteCommand = SQLiteConnection.CreateCommand
    Dim SQLiteDR As SQLiteDataReader = Nothing
    Sub SQLite_Data_Insert(ByVal STable As String, ByVal Fields_Name As String, ByVal Fields_Value As String)
        ' Names and values are pasted in verbatim, so values must be quoted SQL literals in
        ' matching order, e.g. "Name, Age" with "'Ann', 30".
        SQLiteCmd = New SQLiteCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", SQLiteConnection)
        SQLiteCmd.ExecuteNonQuery()
    End Sub
    Sub SQLite_Data_UpDate(ByVal STable As String, ByVal Fields_Value As String, ByVal SWhare As String)
        ' SWhare follows with no separator, so it needs a leading space, e.g. " Where Id = 5";
        ' empty SWhare updates every row.
        SQLiteCmd = New SQLiteCommand("Update [" & STable & "] Set " & Fields_Value & SWhare, SQLiteConnection)
        SQLiteCmd.ExecuteNonQuery()
    End Sub
    Sub SQLite_Data_Delete(ByVal STable As String, ByVal SWhare As String)
        ' Empty SWhare deletes every row in the table.
        SQLiteCmd = New SQLiteCommand("Delete From [" & STable & "]" & SWhare, SQLiteConnection)
        SQLiteCmd.ExecuteNonQuery()
    End Sub

End Module
