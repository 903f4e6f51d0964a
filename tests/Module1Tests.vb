Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>The rules of the shared data module, the company schema and the Jet stand-in.</summary>
Public Class Module1Tests

    <Theory>
    <InlineData(0, "Zero", "صفر")>
    <InlineData(15, "Fifteen", "خمسة عشر")>
    <InlineData(2525, "Two thousand Five hundred and Twenty Five", "ألفان وخمسمائة وخمسة وعشرون")>
    <InlineData(12000000, "Twelve million", "إثنا عشر مليون")>
    Public Sub Number_Words(ByVal N As Double, ByVal English As String, ByVal Arabic As String)
        Assert.Equal(English, Module1.NumberToEnWord(N, True))
        Assert.Equal(Arabic, Module1.NumberToArWord(N, True))
    End Sub

    <Fact>
    Public Sub Serial_Numbers_Count_Up_Keeping_Width()
        Assert.Equal("A010", Module1.Ins_Num("A009"))
        Assert.Equal("B100", Module1.Ins_Num("B99"))
        Assert.Equal("", Module1.Ins_Num("ABC"))
    End Sub

    <Fact>
    Public Sub Data_Members_Write_And_Read_The_Company_Database()
        FilesTests.Open_Company("admin", "secret")
        Dim N As Integer = Module1.Add_Rec_Empty(17, "Stock_V")
        Module1.Data_UpDate("Stock_V", "[Code] = 'T77', [Name] = 'Cellar'", " Where [Number] = " & N)
        Module1.Data_Insert("Stock_V", "[Code], [Name]", "'T78', 'Bar'")
        Dim DS As New DataSet
        Module1.Read_To_DataSet("SELECT * FROM [Stock_V] Where [Code] Like 'T7%' Order By [Code]", "Stock_V", DS)
        Assert.Equal({"Cellar", "Bar"}, DS.Tables("Stock_V").Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name"))).ToArray())
        Module1.Data_Delete("Stock_V", " Where [Code] Like 'T7%'")
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_V WHERE Code LIKE 'T7%'")))
    End Sub

    ''' <summary>
    ''' Every column that the program's Data_Insert and Data_UpDate calls write stands in the schema
    ''' that New Database made through Create_Tables_Data.
    ''' </summary>
    <Fact>
    Public Sub Schema_Holds_Every_Column_The_Code_Writes()
        FilesTests.Open_Company("admin", "secret")
        Dim Src As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"))
        Dim Missing As New SortedSet(Of String)
        For Each F As String In Directory.GetFiles(Src, "*.vb")
            For Each M As Match In Regex.Matches(File.ReadAllText(F), "\b(Data_Insert|Data_UpDate)\(""(\w+)"", ""([^""]*)")
                Dim Cols = If(M.Groups(1).Value = "Data_Insert", Regex.Matches(M.Groups(3).Value, "\[?(\w+)\]?"), Regex.Matches(M.Groups(3).Value, "\[(\w+)\]\s*="))
                For Each C As Match In Cols
                    Dim Known = FilesTests.Scalar("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema = '" & FilesTests.Company & "' AND table_name = '" & M.Groups(2).Value & "' AND column_name = '" & C.Groups(1).Value & "'")
                    If CLng(Known) = 0 Then Missing.Add(M.Groups(2).Value & "." & C.Groups(1).Value & " (" & Path.GetFileName(F) & ")")
                Next
            Next
        Next
        Assert.Empty(Missing)
    End Sub

    ''' <summary>Jet SQL that the Access path runs, on an SQLite file through the OleDb stand-in.</summary>
    <Fact>
    Public Sub Jet_Dates_Concatenation_And_Parameters()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "jet_rules.mdb")
        If File.Exists(FileName) Then File.Delete(FileName)
        File.WriteAllBytes(FileName, New Byte() {})
        Dim Cn As Object = Nothing
        Assert.True(MdlConnection.Open_DatabaseAccess(Cn, FileName))
        Dim Jet = Function(SQL As String) Activator.CreateInstance(GetType(FrmMain).Assembly.GetType("System.Data.OleDb.OleDbCommand"), SQL, Cn)
        Jet("CREATE TABLE [ACC_B] ([Code] TEXT, [E_Date] DATETIME)").ExecuteNonQuery()
        Dim Ins = Jet("INSERT INTO [ACC_B] ([Code], [E_Date]) VALUES (@Code, @Date)")
        For Each D As Date In {#1/5/2024#, #2/10/2024#}
            Ins.Parameters.Clear()
            Ins.Parameters.AddWithValue("@Code", "C" & D.Month)
            Ins.Parameters.AddWithValue("@Date", D)
            Ins.ExecuteNonQuery()
        Next
        Dim Del = Jet("Delete * From [ACC_B] Where [Code] Like '%' & ? & '%' And [E_Date] >= #01/01/2024# And [E_Date] <= #01/31/2024#")
        Del.Parameters.AddWithValue("@Code", "C")
        Assert.Equal(1, Del.ExecuteNonQuery())
        Cn.Close()
    End Sub

    ''' <summary>Every form of the program finds its resources (layout, captions) and can be made.</summary>
    <Fact>
    Public Sub Every_Form_Loads_Its_Resources()
        Ui.Start()
        Dim Failed As New List(Of String)
        For Each T As Type In GetType(FrmMain).Assembly.GetTypes().Where(Function(X) GetType(Form).IsAssignableFrom(X) AndAlso X.GetConstructor(Type.EmptyTypes) IsNot Nothing)
            Try
                CType(Activator.CreateInstance(T), Form).Dispose()
            Catch ex As Exception
                Failed.Add(T.Name & ": " & If(ex.InnerException, ex).Message)
            End Try
        Next
        Assert.Empty(Failed)
    End Sub

End Class
