''' <summary>
''' Constants menu: the public constants, the users manager and the lists (categories, currencies,
''' tables, warehouses, sections), with the list tools they open.
''' </summary>
Public Class ConstantsTests

    ''' <summary>
    ''' Converts any one-value query to Long. It is also used to read a user's Number, not only
    ''' counts.
    ''' </summary>
    Private Shared Function Count(ByVal SQL As String) As Long
        Return CLng(FilesTests.Scalar(SQL))
    End Function

    ''' <summary>The control Name of form F (the designer's Friend members, out of late binding's reach).</summary>
    Private Shared Function M(ByVal F As Object, ByVal Name As String) As Object
        ' Designer controls are exposed as properties, so GetProperty with Public and NonPublic
        ' reaches them. The result is returned as Object so that callers can use PerformClick,
        ' Text and similar members by late binding. An unknown Name makes GetProperty return
        ' Nothing, and GetValue then throws.
        Return F.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(F)
    End Function

    ''' <summary>Selects the grid row whose column Col reads Text, as a user's click does.</summary>
    Private Shared Sub Pick(ByVal DG As DataGridView, ByVal Col As Integer, ByVal Text As String)
        For Each R As DataGridViewRow In DG.Rows
            ' Every row is visited: matching rows become selected and current, and all others are
            ' deselected. With several matches the last one stays current. With none, nothing is
            ' selected and CurrentCell is left unchanged.
            If CStr(R.Cells(Col).Value) = Text Then DG.CurrentCell = R.Cells(Col) : R.Selected = True Else R.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' The next file dialog shown (Save As, Open) gets Path typed in and is accepted, as a user does.
    ''' </summary>
    Friend Shared Sub Save_As(ByVal Dialog As FileDialog, ByVal Path As String)
        Dim Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        ' The dialog's window type is a non-public nested type, and Ui.When is generic.
        ' MakeGenericMethod therefore builds When for that type at run time. GetMethod("When")
        ' relies on When having a single overload; otherwise it throws AmbiguousMatchException.
        Dim T As Type = GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic)
        Dim Act As Action(Of Form) = Sub(F)
                                         ' The handler fills and presses the dialog's private name
                                         ' box and Open/Save button, which Dialog holds in the
                                         ' fields named here.
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(Dialog), ComboBox).Text = Path
                                         CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(Dialog), Button).PerformClick()
                                     End Sub
        GetType(Ui).GetMethod("When").MakeGenericMethod(T).Invoke(Nothing, New Object() {Act})
    End Sub

    ''' <summary>The texts of column Col of the workbook's first sheet, from the first row to the first empty cell.</summary>
    Private Shared Function Column(ByVal Book As String, ByVal Col As Integer) As List(Of String)
        ' Excel rows and columns start at 1, so Texts.Count + 1 is always the next row to read.
        ' For example, cells "Code", "Name", "X" and then an empty one give three texts. Sheet is
        ' late-bound through interop.
        Dim Sheet = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Book).Worksheets(1), Texts As New List(Of String)
        Do While CStr(Sheet.Cells(Texts.Count + 1, Col).Value) <> ""
            Texts.Add(CStr(Sheet.Cells(Texts.Count + 1, Col).Value))
        Loop
        Return Texts
    End Function

    ''' <summary>
    ''' A list screen as a user runs it from the Constants menu in language Lang: Add (the first card
    ''' once with the empty name the card refuses), then Names(0) renamed to NewName through Edit and
    ''' Names(1) deleted; More runs on the list before it closes. Returns the rows of Table added.
    ''' </summary>
    Private Shared Function List_Job(Of TL As Form, TC As Form)(ByVal Menu As ToolStripItem, ByVal Lang As Byte, ByVal Buttons As String, ByVal Fill As Action(Of Object, String), ByVal NameCol As Integer, ByVal Names() As String, ByVal NewName As String, Optional ByVal More As Action(Of Object) = Nothing) As Integer
        ' Buttons lists the Add, Edit and Delete control names in that order, because screens name
        ' them differently (P05 P04 P03 or P04 P03 P02).
        Dim B() As String = Buttons.Split(" "c) ' Add, Edit, Delete
        Dim Before As Integer = 0, After As Integer = 0
        Ui.When(Of TL)(Sub(F)
                           Dim DG As DataGridView = M(F, "DG")
                           ' Add is clicked once per name. Names(0) is then opened with Edit and
                           ' Names(1) deleted. For example, 10 rows before, two added and one
                           ' deleted give 11, so the result is 1, since the rename adds no row.
                           Before = DG.RowCount
                           For Each N In Names
                               M(F, B(0)).PerformClick()
                           Next
                           Pick(DG, NameCol, Names(0))
                           M(F, B(1)).PerformClick()
                           Pick(DG, NameCol, Names(1))
                           M(F, B(2)).PerformClick()
                           If More IsNot Nothing Then More(F)
                           After = DG.RowCount
                           F.Close()
                       End Sub)
        ' One card handler is queued for each card expected: the two Add cards and then the Edit
        ' card that receives NewName. Name copies N so that each handler keeps its own value.
        For Each N In Names.Concat({NewName})
            Dim Name = N
            Ui.When(Of TC)(Sub(F)
                                                              ' Only the first card tries the empty name before
                                                              ' its real one, so exactly one refusal message is
                                                              ' produced.
                                                              If Name = Names(0) Then
                                   Fill(F, "")
                                   M(F, "CmdSave").PerformClick()
                               End If
                               Fill(F, Name)
                               M(F, "CmdSave").PerformClick()
                               M(F, "CmdExit").PerformClick()
                           End Sub)
        Next
        Ui.Messages.Clear()
        ' Setting xLang before the menu click chooses the Arabic (0) or English (1) screens. The
        ' Finally restores 1 even when the run fails.
        xLang = Lang
        Try
            Ui.Click(Menu)
        Finally
            xLang = 1
        End Try
        Assert.NotEmpty(Ui.Messages) ' the card refused the empty name
        Return After - Before
    End Function

    ''' <summary>
    ''' Print (P06) and Excel export (P09) of a list: the printout reaches the print preview, and the
    ''' export writes Book through Save As (Object Pasting) or, Basic, fills Excel's sheet on screen.
    ''' </summary>
    Private Shared Previews As Integer

    ''' <summary>
    ''' Registers handlers for the export dialog, the print preview and, unless Basic, Save As,
    ''' before the returned action clicks P06 (print) and P09 (export). Book is deleted first so
    ''' that the later Column read sees only this run's file. With Basic, the dialog's default
    ''' option is kept and no Save As is answered.
    ''' </summary>
    Private Shared Function Print_Export(ByVal Lang As Byte, ByVal Book As String, ByVal Basic As Boolean) As Action(Of Object)
        Dim Go As Action(Of Form) = Sub(X)
                                        If Not Basic Then M(X, "rdoObjectPasting").Checked = True
                                        M(X, "BtnOK").PerformClick()
                                    End Sub
        If Lang = 0 Then Ui.When(Of ExpExcelA)(Go) Else Ui.When(Of ExpExcelE)(Go)
        Ui.When(Of PrintPreviewDialog)(Sub(P)
                                           Previews += 1
                                           P.Close()
                                       End Sub)
        If Not Basic Then IO.File.Delete(Book) : Save_As(Ui.Start().SaveFileDialog1, Book)
        Return Sub(L)
                   M(L, "P06").PerformClick()
                   M(L, "P09").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Users Manager (or the screen of Menu) in language Lang (TU its form): Act runs on the screen, which then closes.
    ''' </summary>
    Private Shared Sub Users(Of TU As Form)(ByVal Lang As Byte, ByVal Act As Action(Of Object), Optional ByVal Menu As ToolStripItem = Nothing)
        ' Despite its name, this drives any screen: Menu picks it, and MenuC2 (Users Manager) is
        ' used when none is given.
        Ui.When(Of TU)(Sub(F)
                           Act(F)
                           F.Close()
                       End Sub)
        xLang = Lang
        Try
            Ui.Click(If(Menu, Ui.Start().MenuC2))
        Finally
            xLang = 1
        End Try
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C1_Public_Constants_Saved_And_Read_Back(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        ' The first account that has a code, ordered by Number, becomes the constants' account.
        Dim Code = CStr(FilesTests.Scalar("SELECT Code FROM ACC_A WHERE Code <> '' ORDER BY Number LIMIT 1")), Shown As String = ""
        Dim Act As Action(Of Object) = Sub(F)
                                           ' An unknown code must leave the name box empty; the
                                           ' real code is typed only after that reading.
                                           M(F, "Code1").Text = "nothing"  ' an unknown account: no name
                                           Shown = M(F, "Name1").Text
                                           M(F, "Code1").Text = Code
                                           ' For Lang 0 the VAT becomes "10.5" and for Lang 1
                                           ' "11.5", which matches 10 + Lang + 0.5 below. An
                                           ' InvDigit of 5 is expected back as the format "00000".
                                           M(F, "txtUsers_ACC_T_VAT").Text = "1" & Lang & ".5"
                                           M(F, "txtUsers_ACC_T_InvDigit").Text = "5"
                                           M(F, "ACC_T_Users_Header0").Text = "Head" & Lang
                                           M(F, "ACC_T_Users_Footer4").Text = "Foot" & Lang
                                           M(F, "txtUsers_ACC_T_ToEmail").Text = "boss" & Lang & "@example.com"
                                           ' Lang 1 checks Option1 and Lang 0 checks Option2.
                                           ' These give Outlook and GMail respectively in the
                                           ' e-mail type asserted below.
                                           M(F, "Option" & (2 - Lang)).Checked = True
                                           M(F, "Title1").Text = "Title" & Lang
                                           M(F, "CmdSave").PerformClick()
                                       End Sub
        If Lang = 0 Then Users(Of FrmCNA1)(Lang, Act, Ui.Start().MenuC1) Else Users(Of FrmCNE1)(Lang, Act, Ui.Start().MenuC1)
        Assert.Equal("", Shown)
        ' The Users_ and tUsers_ globals are read right after the save, showing that the screen
        ' refreshed them. Title1 is also read back from the Constants row of Users_Number.
        Assert.Equal(Code, Users_Code1)
        Assert.Equal(CStr(FilesTests.Scalar("SELECT Name FROM ACC_A WHERE Code = '" & Code & "'")), Users_Name1)
        Assert.True(Users_NumCode1 > 0)
        Assert.Equal(10 + Lang + 0.5, Val(Users_ACC_T_VAT))
        Assert.Equal("00000", tUsers_ACC_T_InvDigit)
        Assert.Equal("Head" & Lang, Users_ACC_T_Users_Header(0))
        Assert.Equal("Foot" & Lang, Users_ACC_T_Users_Footer(4))
        Assert.Equal("boss" & Lang & "@example.com " & If(Lang = 1, "Outlook", "GMail"), Users_ACC_T_ToEmail & " " & Users_ACC_T_EmailType)
        Assert.Equal("Title" & Lang, Users_Title1)
        Assert.Equal("Title" & Lang, CStr(FilesTests.Scalar("SELECT Title1 FROM Constants WHERE Number = " & Users_Number)))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C2_Users_Add_Login_Restricted_Delete(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Name = "cashier" & Lang
        Dim Add As Action(Of Object) = Sub(F)
                                           M(F, "CmdNew").PerformClick()
                                           M(F, "UserName").Text = Name
                                           M(F, "NewPass").Text = "pw"
                                           M(F, "Check0").Checked = False
                                           M(F, "List1").SelectedIndex = 15 ' Currencies List: view, edit, add, delete
                                           M(F, "Check3").Checked = False
                                           M(F, "Check4").Checked = False
                                           M(F, "CmdSave").PerformClick()
                                       End Sub
        If Lang = 0 Then Users(Of FrmCNA2)(Lang, Add) Else Users(Of FrmCNE2)(Lang, Add)
        Dim Number = Count("SELECT Number FROM Users WHERE UserName = '" & Name & "' AND PassWord = 'pw'")
        ' Each term is 0 only when U141 and U142 are 0, U140 is 1 and Code is 0. With 0/1 flags,
        ' any other mix gives a positive sum; for example, U141 = 1 alone gives 1.
        Assert.Equal(0L, Count("SELECT U141 + 2 * U142 + 4 * (1 - U140) + 8 * Code FROM Users WHERE Number = " & Number))
        ' A new user also gets its own Constants row under the same Number, and the delete step
        ' below removes both.
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM Constants WHERE Number = " & Number))

        ' Logging in as the new user makes its rights apply to C4. The Finally logs back in as
        ' admin, so the later steps and tests run with full rights even if an assertion fails.
        FilesTests.Open_Company(Name, "pw")
        Dim Buttons As String = ""
        Try
            Assert.Equal(Name, Users_UserName)
            Assert.False(Users_CheckL(141))
            Ui.When(Of FrmCAE4)(Sub(L)
                                    Buttons = L.P04.Enabled & " " & L.P03.Enabled & " " & L.P02.Enabled
                                    L.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuC4)
        Finally
            FilesTests.Open_Company("admin", "secret")
        End Try
        Assert.Equal("False True False", Buttons) ' no add, edit, no delete
        Assert.Equal("admin", Users_UserName)

        Dim Del As Action(Of Object) = Sub(F)
                                           ' The user is picked by its name in Users_List. The sum
                                           ' of the two counts must be 0, so neither the user row
                                           ' nor its constants row may remain.
                                           M(F, "Users_List").SelectedItem = Name
                                           M(F, "CmdDel").PerformClick()
                                       End Sub
        If Lang = 0 Then Users(Of FrmCNA2)(Lang, Del) Else Users(Of FrmCNE2)(Lang, Del)
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM Users WHERE Number = " & Number) + Count("SELECT COUNT(*) FROM Constants WHERE Number = " & Number))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C3_Categories(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Names = {"Drinks" & Lang, "Sweets" & Lang}, Fill As Action(Of Object, String) = Sub(C, N) M(C, "SName").Text = N
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "C3.xlsx"), Export = Print_Export(Lang, Book, False)
        Previews = 0
        ' VB's If operator runs only the chosen branch, so only one List_Job registers handlers
        ' and clicks the menu.
        Dim Added = If(Lang = 0, List_Job(Of FrmCAA3, FrmCNA3)(Ui.Start().MenuC3, Lang, "P05 P04 P03", Fill, 2, Names, "Cold Drinks" & Lang, Export),
                                 List_Job(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, Lang, "P05 P04 P03", Fill, 2, Names, "Cold Drinks" & Lang, Export))
        Assert.Equal(1, Added)
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM Stock_W WHERE Name = 'Cold Drinks" & Lang & "'"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM Stock_W WHERE Name IN ('Drinks" & Lang & "', 'Sweets" & Lang & "', '')"))
        ' Column 2 of the exported sheet must list the renamed category, and only one preview may
        ' have been shown.
        Assert.Contains("Cold Drinks" & Lang, Column(Book, 2))
        Assert.Equal(1, Previews)
    End Sub

    ''' <summary>An opened category given the name of a later one is refused: the name stays once.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub C3_Category_Renamed_To_Anothers_Name_Is_Refused(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        ' Both categories are inserted directly, so only the rename through the card is exercised.
        FilesTests.Scalar("INSERT INTO Stock_W (Code, Name, UserName, LastDate) VALUES ('K1" & Lang & "', 'Soups" & Lang & "', 'admin', CURDATE())")
        FilesTests.Scalar("INSERT INTO Stock_W (Code, Name, UserName, LastDate) VALUES ('K2" & Lang & "', 'Salads" & Lang & "', 'admin', CURDATE())")
        Dim Edit As Action(Of Form) = Sub(L)
                                          Pick(M(L, "DG"), 2, "Soups" & Lang)
                                          M(L, "P04").PerformClick()
                                          L.Close()
                                      End Sub
        Dim Card As Action(Of Form) = Sub(C)
                                          M(C, "SName").Text = "Salads" & Lang
                                          M(C, "CmdSave").PerformClick()
                                          C.Close()
                                      End Sub
        ' In a single-line If, all the colon-separated statements after Then belong to Then, and
        ' all those after Else belong to Else. Each language therefore registers both its list and
        ' card handlers.
        If Lang = 0 Then Ui.When(Of FrmCAA3)(Edit) : Ui.When(Of FrmCNA3)(Card) Else Ui.When(Of FrmCAE3)(Edit) : Ui.When(Of FrmCNE3)(Card)
        xLang = Lang
        Try
            Ui.Click(Ui.Start().MenuC3)
        Finally
            xLang = 1
        End Try
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM Stock_W WHERE Name = 'Salads" & Lang & "'"))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C4_Currencies(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Names = {"USD" & Lang, "EUR" & Lang}, Fill As Action(Of Object, String) = Sub(C, N) M(C, "Money").Text = N
        Dim Added = If(Lang = 0, List_Job(Of FrmCAA4, FrmCNA4)(Ui.Start().MenuC4, Lang, "P04 P03 P02", Fill, 1, Names, "Dollar" & Lang),
                                 List_Job(Of FrmCAE4, FrmCNE4)(Ui.Start().MenuC4, Lang, "P04 P03 P02", Fill, 1, Names, "Dollar" & Lang))
        Assert.Equal(1, Added)
        ' A new currency must be stored with SolM 1.
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM ACC_Y WHERE Money = 'Dollar" & Lang & "' AND SolM = 1"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ACC_Y WHERE Money IN ('USD" & Lang & "', 'EUR" & Lang & "', '')"))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C5_Tables(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Names = {"T1" & Lang, "T2" & Lang}, Fill As Action(Of Object, String) = Sub(C, N) M(C, "UserName").Text = N
        Dim Added = If(Lang = 0, List_Job(Of FrmCAA5, FrmCNA5)(Ui.Start().MenuC5, Lang, "P04 P03 P02", Fill, 1, Names, "Garden" & Lang),
                                 List_Job(Of FrmCAE5, FrmCNE5)(Ui.Start().MenuC5, Lang, "P04 P03 P02", Fill, 1, Names, "Garden" & Lang))
        Assert.Equal(1, Added)
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM ACC_X WHERE UserName = 'Garden" & Lang & "'"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ACC_X WHERE UserName IN ('T1" & Lang & "', 'T2" & Lang & "', '')"))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C6_Warehouses(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Previews = 0
        Dim Names = {"Store" & Lang, "Cellar" & Lang}, Fill As Action(Of Object, String) = Sub(C, N) M(C, "SName").Text = N
        Dim Added = If(Lang = 0, List_Job(Of FrmCAA6, FrmCNA6)(Ui.Start().MenuC6, Lang, "P05 P04 P03", Fill, 2, Names, "Kitchen" & Lang, Print_Export(Lang, "", True)),
                                 List_Job(Of FrmCAE6, FrmCNE6)(Ui.Start().MenuC6, Lang, "P05 P04 P03", Fill, 2, Names, "Kitchen" & Lang, Print_Export(Lang, "", True)))
        Assert.Equal(1, Added)
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM Stock_V WHERE Name = 'Kitchen" & Lang & "'"))
        Assert.Equal(1, Previews)
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM Stock_V WHERE Name IN ('Store" & Lang & "', 'Cellar" & Lang & "', '')"))
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub C7_Sections(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Names = {"Bar" & Lang, "Hall" & Lang}, Fill As Action(Of Object, String) = Sub(C, N) M(C, "Ras").Text = N
        Dim Added = If(Lang = 0, List_Job(Of FrmCAA7, FrmCNA7)(Ui.Start().MenuC7, Lang, "P04 P03 P02", Fill, 1, Names, "Terrace" & Lang),
                                 List_Job(Of FrmCAE7, FrmCNE7)(Ui.Start().MenuC7, Lang, "P04 P03 P02", Fill, 1, Names, "Terrace" & Lang))
        Assert.Equal(1, Added)
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM ACC_Z WHERE Ras = 'Terrace" & Lang & "'"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ACC_Z WHERE Ras IN ('Bar" & Lang & "', 'Hall" & Lang & "', '')"))
    End Sub

    ''' <summary>New on an opened section's card, then a new name saved: the opened section's items keep it.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub C7_New_Section_After_An_Opened_One_Leaves_Its_Items(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Old = "Grill" & Lang
        ' Item G7 refers to the Grill section through Mensure. After New and a save as Patio, that
        ' reference must still read Grill.
        FilesTests.Scalar("INSERT INTO ACC_Z (Ras, UserName, LastDate) VALUES ('" & Old & "', 'admin', CURDATE())")
        FilesTests.Scalar("INSERT INTO Stock_A (Code, NameA, NameE, Mensure) VALUES ('G7" & Lang & "', 'Steak', 'Steak', '" & Old & "')")
        Dim Edit As Action(Of Form) = Sub(L)
                                          Pick(M(L, "DG"), 1, Old)
                                          M(L, "P03").PerformClick()
                                          L.Close()
                                      End Sub
        Dim Card As Action(Of Form) = Sub(C)
                                          M(C, "CmdNew").PerformClick()
                                          M(C, "Ras").Text = "Patio" & Lang
                                          M(C, "CmdSave").PerformClick()
                                          M(C, "CmdExit").PerformClick()
                                      End Sub
        If Lang = 0 Then Ui.When(Of FrmCAA7)(Edit) : Ui.When(Of FrmCNA7)(Card) Else Ui.When(Of FrmCAE7)(Edit) : Ui.When(Of FrmCNE7)(Card)
        xLang = Lang
        Try
            Ui.Click(Ui.Start().MenuC7)
        Finally
            xLang = 1
        End Try
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM ACC_Z WHERE Ras = 'Patio" & Lang & "'"))
        Assert.Equal(Old, CStr(FilesTests.Scalar("SELECT Mensure FROM Stock_A WHERE Code = 'G7" & Lang & "'")))
    End Sub

    ''' <summary>The accounts table (MenuA1), a list screen, in language Lang: Act runs on it, which then closes.</summary>
    Private Shared Sub Accounts(ByVal Lang As Byte, ByVal Act As Action(Of Object))
        If Lang = 0 Then Users(Of FrmAAA1)(Lang, Act, Ui.Start().MenuA1) Else Users(Of FrmAAE1)(Lang, Act, Ui.Start().MenuA1)
    End Sub

    ''' <summary>The next report dialog (FrmRepA/E) of language Lang takes output Box (CheckBox3 PDF, CheckBox4 e-mail, "" preview).</summary>
    Private Shared Sub Report_To(ByVal Lang As Byte, ByVal Box As String)
        ' Only the named box is checked and the other two are cleared, so an empty Box leaves all
        ' three unchecked.
        Dim Go As Action(Of Form) = Sub(F)
                                        For Each B In {"CheckBox2", "CheckBox3", "CheckBox4"}
                                            M(F, B).Checked = (B = Box)
                                        Next
                                        M(F, "CmdOk").PerformClick()
                                    End Sub
        If Lang = 0 Then Ui.When(Of FrmRepA)(Go) Else Ui.When(Of FrmRepE)(Go)
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub List_Filter_Narrows_The_Grid_And_Its_Report(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Pick As Action(Of Form) = Sub(F)
                                          ' Item 0 of the filter list is the code field. It is
                                          ' checked and given 101, so the filtered grid must hold
                                          ' a single row with that code.
                                          M(F, "List1").SelectedIndex = 0 ' Code
                                          M(F, "List1").SetItemChecked(0, True)
                                          M(F, "Text1").Text = "101"
                                          M(F, "OK_Button").PerformClick()
                                      End Sub
        If Lang = 0 Then Ui.When(Of FrmFilterA)(Pick) Else Ui.When(Of FrmFilterE)(Pick)
        ' The report goes to preview. After the list closes, the report form is found through
        ' OpenForms, and its ACC_A tab must hold the same single row.
        Report_To(Lang, "")
        Dim Before As Integer = 0, After As String = ""
        Accounts(Lang, Sub(F)
                           Before = M(F, "DG").RowCount
                           M(F, "P02").PerformClick()
                           After = M(F, "DG").RowCount & " " & M(F, "DG").Item(1, 0).Value
                           M(F, "P10").PerformClick()
                       End Sub)
        Assert.True(Before > 1)
        Assert.Equal("1 101", After)
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "ACC_A")
            Dim Rows = DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows
            Assert.Equal("101", CStr(Rows.Cast(Of DataRow)().Single()("Code")))
        Finally
            ' The report is closed in Finally because it stays open after the list screen closes.
            Report.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The accounts list's report (P10) saved as a PDF file (CheckBox3), then e-mailed (CheckBox4):
    ''' the report goes to the file named in Save As, and the Outlook message to the address of the
    ''' constants carries the report exported to the Temp folder.
    ''' </summary>
    <Fact>
    Public Sub List_Report_Saved_As_PDF_And_Emailed()
        FilesTests.Open_Company("admin", "secret")
        ' The PDF and the Outbox folder are removed first, so the files checked below can only
        ' come from this run.
        Dim Pdf = IO.Path.Combine(IO.Path.GetTempPath(), "Accounts.pdf"), Outbox = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outbox")
        IO.File.Delete(Pdf)
        If IO.Directory.Exists(Outbox) Then IO.Directory.Delete(Outbox, True)
        Dim Start = Now
        ' Handlers are queued in click order: the first P10 gets PDF output and Save As, and the
        ' second gets e-mail and the Outlook dialog.
        Report_To(1, "CheckBox3")
        Save_As(Ui.Start().SaveFileDialog1, Pdf)
        Report_To(1, "CheckBox4")
        Ui.When(Of FrmOutlookE)(Sub(F) F.CmdOk.PerformClick())
        ' The e-mail type and address are set directly in the constants globals, and the message's
        ' To line is expected to carry that address.
        Users_ACC_T_EmailType = "Outlook" : Users_ACC_T_ToEmail = "boss@example.com"
        Accounts(1, Sub(F)
                        M(F, "P10").PerformClick()
                        M(F, "P10").PerformClick()
                    End Sub)
        ' Both files must begin with "%PDF", the header every PDF file starts with.
        Assert.StartsWith("%PDF", IO.File.ReadAllText(Pdf))
        Dim Mail = IO.File.ReadAllLines(IO.Directory.GetFiles(Outbox).Single())
        Assert.Contains("To: boss@example.com", Mail)
        ' "Attachment: " is 12 characters long, so Substring(12) leaves only the file name, which
        ' is looked up in the Temp folder. A write time no earlier than Start shows the file was
        ' exported during this run.
        Dim Attached = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Temp", Mail.Single(Function(L) L.StartsWith("Attachment: ")).Substring(12))
        Assert.StartsWith("%PDF", IO.File.ReadAllText(Attached))
        Assert.True(IO.File.GetLastWriteTime(Attached) >= Start)
    End Sub

    <Theory, InlineData(1), InlineData(0)>
    Public Sub List_Columns_Hidden_Then_Default(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Dim Hide As Action(Of Form) = Sub(F)
                                          M(F, "List1").SetItemChecked(1, False) ' Code R
                                          M(F, "CmdOk").PerformClick()
                                      End Sub
        Dim Def As Action(Of Form) = Sub(F)
                                         M(F, "CmdDef").PerformClick()
                                         M(F, "CmdOk").PerformClick()
                                     End Sub
        ' Two column dialogs are queued: the first P08 click hides Code R, and the second restores
        ' the default columns. Code stays visible throughout, which gives "False True True".
        If Lang = 0 Then Ui.When(Of FrmFixedA)(Hide) : Ui.When(Of FrmFixedA)(Def) Else Ui.When(Of FrmFixedE)(Hide) : Ui.When(Of FrmFixedE)(Def)
        Dim Shown As String = ""
        Accounts(Lang, Sub(F)
                           Dim DG As DataGridView = M(F, "DG")
                           M(F, "P08").PerformClick()
                           Shown = DG.Columns("CodeR").Visible & " " & DG.Columns("Code").Visible
                           M(F, "P08").PerformClick()
                           Shown &= " " & DG.Columns("CodeR").Visible
                       End Sub)
        Assert.Equal("False True True", Shown)
    End Sub

    ''' <summary>A hidden column (width 0) checked again with no width typed shows at its default width.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub List_Column_Checked_Again_Shows(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        ' Check builds a dialog handler that selects Code R and sets its check box. Unchecking and
        ' then checking it again must show the column at its default width, which differs between
        ' the Arabic and English screens.
        Dim Check As Func(Of Boolean, Action(Of Form)) = Function(Show) Sub(F)
                                                                           M(F, "List1").SelectedIndex = 1 ' Code R
                                                                           M(F, "List1").SetItemChecked(1, Show)
                                                                           M(F, "CmdOk").PerformClick()
                                                                       End Sub
        If Lang = 0 Then Ui.When(Of FrmFixedA)(Check(False)) : Ui.When(Of FrmFixedA)(Check(True)) Else Ui.When(Of FrmFixedE)(Check(False)) : Ui.When(Of FrmFixedE)(Check(True))
        Dim Shown As String = ""
        Accounts(Lang, Sub(F)
                           Dim DG As DataGridView = M(F, "DG")
                           M(F, "P08").PerformClick()
                           M(F, "P08").PerformClick()
                           Shown = DG.Columns("CodeR").Visible & " " & DG.Columns("CodeR").Width
                       End Sub)
        Assert.Equal("True " & If(Lang = 0, 118, 116), Shown)
    End Sub

End Class
