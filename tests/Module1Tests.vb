''' <summary>The rules of the shared data module.</summary>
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
        ' Ins_Num adds one to the trailing digits and pads the result back to their old width, so
        ' "A009" gives "A010"; "B99" has no room left in two digits and grows to "B100"; a text
        ' with no trailing digits gives an empty string.
        Assert.Equal("A010", Module1.Ins_Num("A009"))
        Assert.Equal("B100", Module1.Ins_Num("B99"))
        Assert.Equal("", Module1.Ins_Num("ABC"))
    End Sub

    <Fact>
    Public Sub Data_Members_Write_And_Read_The_Company_Database()
        ' The data members work on the open company's database, so the company is opened before
        ' any of them is called.
        FilesTests.Open_Company("admin", "secret")
        ' Add_Rec_Empty returns the Number of the new blank row, and the update that follows fills
        ' that row by its Number.
        Dim N As Integer = Module1.Add_Rec_Empty(17, "Stock_V")
        Module1.Data_UpDate("Stock_V", "[Code] = 'T77', [Name] = 'Cellar'", " Where [Number] = " & N)
        Module1.Data_Insert("Stock_V", "[Code], [Name]", "'T78', 'Bar'")
        Dim DS As New DataSet
        ' Ordering by Code puts T77 (Cellar) before T78 (Bar), which gives the array order the
        ' next assertion expects.
        Module1.Read_To_DataSet("SELECT * FROM [Stock_V] Where [Code] Like 'T7%' Order By [Code]", "Stock_V", DS)
        Assert.Equal({"Cellar", "Bar"}, DS.Tables("Stock_V").Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name"))).ToArray())
        ' Clean-up: both test rows share the T7 prefix, and the count that follows proves that
        ' none are left.
        Module1.Data_Delete("Stock_V", " Where [Code] Like 'T7%'")
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_V WHERE Code LIKE 'T7%'")))
    End Sub

End Class
