' Fills a ListBox with the sections, or the sources, that the rows of a DataGridView actually use.
' The candidates come from the Ras column of ACC_Z: all rows with a non-empty UserName, or only
' the rows for PrintName. For each candidate the grid is scanned, and the candidate is added once
' a matching row is found. A match is read from a grid column directly, or, for rows flagged in
' column 17 when Users_ACC_T_Num2 is nonzero, through the Stock_A item and its Stock_C rows. Both
' routines share the DS dataset and clear the tables they read.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Security.Permissions
Imports System.Threading.Thread
Imports ADODB
Imports System.Data.SqlClient
Imports System.Management
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection
Imports System.Environment
Imports System.Globalization.CultureInfo
Imports MySql.Data.MySqlClient
Partial Module Module4
    ''' <summary>
    ''' Section is ByRef and is overwritten with each candidate, so the caller ends up with the last
    ''' Ras read, or with its own value if ACC_Z has no rows.
    ''' </summary>
    Public Sub Fill_Sections(ByRef Section As String, ByRef Sections As ListBox, ByRef DG1 As DataGridView, ByVal PrintName As String)
        ' Any failing statement is skipped and the next one runs. For example, Rows(0) on an empty
        ' Stock_A lookup skips the Stock_C query.
        On Error Resume Next
        Sections.Items.Clear()
        Dim I As Integer
        Dim y As Integer
        Dim Flag As Boolean
        Dim x As Integer
        If PrintName = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] <> ''", "ACC_Z", DS)
        Else
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(PrintName, "'", "''") & "'", "ACC_Z", DS)
        End If
        For I = 0 To DS.Tables("ACC_Z").Rows.Count - 1
            Section = DS.Tables("ACC_Z").Rows(I)("Ras").ToString
            For y = 0 To DG1.RowCount - 1
                ' Rows typed P or PP in column 5 never match. Column 17 together with a nonzero
                ' Users_ACC_T_Num2 selects the stock lookup instead of column 6.
                If DG1.Item(2, y).Value <> "" And CBool(DG1.Item(17, y).Value) And DG1.Item(5, y).Value <> "P" And DG1.Item(5, y).Value <> "PP" And Users_ACC_T_Num2 <> 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DG1.Item(2, y).Value.ToString, "'", "''") & "'", "Stock_A", DS)
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & DS.Tables("Stock_A").Rows(0)("Number").ToString, "Stock_C", DS)
                    Flag = False
                    For x = 0 To DS.Tables("Stock_C").Rows.Count - 1
                        If DS.Tables("Stock_C").Rows(x)("Mensure").ToString = Section Then
                            Sections.Items.Add(Section)
                            ' Exit For below leaves only the Stock_C loop, so y is pushed to
                            ' RowCount to make the grid loop end after its next increment.
                            y = DG1.RowCount
                            Flag = True
                            Exit For
                        End If
                    Next
                    ' When no Stock_C row matches, the item's own Mensure in Stock_A is compared.
                    If Flag = False AndAlso DS.Tables("Stock_A").Rows.Count > 0 AndAlso DS.Tables("Stock_A").Rows(0)("Mensure").ToString = Section Then
                        Sections.Items.Add(Section)
                        ' This Exit For leaves the grid loop, so each candidate is added at most
                        ' once. Example: with candidates Kitchen and Bar and a single untracked
                        ' row whose column 6 is Bar, only Bar is listed.
                        Exit For
                    End If
                    DS.Tables("Stock_C").Clear()
                    DS.Tables("Stock_A").Clear()
                ElseIf DG1.Item(2, y).Value <> "" And DG1.Item(5, y).Value <> "P" And DG1.Item(5, y).Value <> "PP" Then
                    If DG1.Item(6, y).Value = Section Then
                        Sections.Items.Add(Section)
                        Exit For
                    End If
                End If
            Next
        Next I
        ' Clearing ACC_Z keeps its rows out of the next fill.
        DS.Tables("ACC_Z").Clear()
    End Sub
    Public Sub Fill_Sources(ByRef Source As String, ByRef Sources As ListBox, ByRef DG1 As DataGridView, ByVal PrintName As String)
        On Error Resume Next
        Sources.Items.Clear()
        Dim I As Integer
        Dim y As Integer
        Dim Flag As Boolean
        Dim x As Integer
        If PrintName = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] <> ''", "ACC_Z", DS)
        Else
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(PrintName, "'", "''") & "'", "ACC_Z", DS)
        End If
        For I = 0 To DS.Tables("ACC_Z").Rows.Count - 1
            Source = DS.Tables("ACC_Z").Rows(I)("Ras").ToString
            For y = 0 To DG1.RowCount - 1
                ' Unlike sections, only PP rows are excluded here, so P rows can supply sources.
                If DG1.Item(2, y).Value <> "" And CBool(DG1.Item(17, y).Value) And DG1.Item(5, y).Value <> "PP" And Users_ACC_T_Num2 <> 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DG1.Item(2, y).Value.ToString, "'", "''") & "'", "Stock_A", DS)
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & DS.Tables("Stock_A").Rows(0)("Number").ToString, "Stock_C", DS)
                    Flag = False
                    For x = 0 To DS.Tables("Stock_C").Rows.Count - 1
                        ' Stock_A is cleared before each component lookup, so Rows(0) refers to
                        ' the component's code and not to the grid item's.
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(x)("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count > 0 AndAlso DS.Tables("Stock_A").Rows(0)("Source").ToString = Source Then
                            Sources.Items.Add(Source)
                            y = DG1.RowCount
                            Flag = True
                            Exit For
                        End If
                    Next
                    ' If no component's Source matched, the row's own Source in grid column 4 is
                    ' used, as on the untracked path.
                    If Not Flag AndAlso DG1.Item(4, y).Value = Source Then
                        Sources.Items.Add(Source)
                        Exit For
                    End If
                    DS.Tables("Stock_C").Clear()
                    DS.Tables("Stock_A").Clear()
                ElseIf DG1.Item(2, y).Value <> "" And DG1.Item(5, y).Value <> "PP" Then
                    If DG1.Item(4, y).Value = Source Then
                        Sources.Items.Add(Source)
                        Exit For
                    End If
                End If
            Next
        Next I
        DS.Tables("ACC_Z").Clear()
    End Sub

End Module
