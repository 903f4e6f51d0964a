' Loads the user list and writes the form's settings back to the database, using whichever engine
' DatabaseType selects: SQL Server, Access or MySQL. Read_Users fills two list boxes in step from
' the Users table. S_Save builds update strings from the form's controls, passing text through
' Sql_Text so quotes (and, on MySQL, backslashes) are doubled before the text is placed between
' single quotes. S_Save runs all its Data_UpDate calls between Open_Net and Close_Net, then calls
' Read_Constants and sets the Users_EmpChk flags to the values just saved.
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    Private Sub Read_Users()
        ' Both lists are cleared together and filled row by row together, so index i in List_Id
        ' holds the Number of the user shown at index i in Users_List.
        Users_List.Items.Clear()
        List_Id.Items.Clear()

        ' Only one branch runs, and each issues the same query through that engine's shared
        ' command and reader; if DatabaseType matches none of the three, both lists stay empty.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader()
            Do While GDR.Read
                List_Id.Items.Add(GDR("Number"))
                Users_List.Items.Add(GDR("UserName"))
            Loop
            ' Closing the reader frees the shared connection so later commands can run on it.
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader
            Do While AccessDR.Read
                List_Id.Items.Add(AccessDR("Number"))
                Users_List.Items.Add(AccessDR("UserName"))
            Loop
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Users"
            MyDR = MySQLCmd.ExecuteReader
            Do While MyDR.Read
                List_Id.Items.Add(MyDR("Number"))
                Users_List.Items.Add(MyDR("UserName"))
            Loop
            MyDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string, and single quotes are doubled on every engine. On MySQL,
    ''' backslashes are doubled first because MySQL treats a backslash as an escape character in
    ''' strings by default. Example: a\b'c becomes a\\b''c on MySQL and a\b''c on SQL Server or
    ''' Access.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Dim Result As String = If(Value, "")
        If DatabaseType = DatabaseTypes.MySql Then Result = Result.Replace("\", "\\")
        Return Result.Replace("'", "''")
    End Function

    Private Sub S_Save()
        Dim Answer As Integer
        Dim E_Email As String
        Dim E_Fax As String
        Dim S_Purchase, E_update As Integer
        ' Every Data_UpDate call below runs between this call and Close_Net, so new writes belong
        ' inside that span.
        Open_Net()

        ' Each call passes a table name, a list of [column] = value pairs and a Where filter, here
        ' the Constants row chosen by NumRec. Checkbox states go through Change_To_String
        ' unquoted, and text goes through Sql_Text inside quotes. Digits uses Val, which reads
        ' leading digits and gives 0 for empty or non-numeric text ("4x" gives 4). ListNum(1) to
        ' ListNum(14) fill NumCode1 to NumCode14 in order.
        Data_UpDate("Constants", "[Check0] = " & Change_To_String(Check0.Checked) & ", [Check1] = " & Change_To_String(Check1.Checked) & ", [Check2] = " & Change_To_String(Check2.Checked) & ", [Check3] = " &
                        Change_To_String(Check3.Checked) & ", [Check4] = " & Change_To_String(Check4.Checked) & ", [Check5] = " & Change_To_String(Check5.Checked) & ", [Check6] = " & Change_To_String(Check6.Checked) & ", [Check7] = " & Change_To_String(Check7.Checked) & ", [Check8] = " & Change_To_String(Check8.Checked) &
                        ", [Check9] = " & Change_To_String(Check9.Checked) & ", [Check10] = " & Change_To_String(Check10.Checked) & ", [Check12] = " & Change_To_String(Check12.Checked) & ", [Check13] = " & Change_To_String(Check13.Checked) & ", [Check14] = " & Change_To_String(Check14.Checked) & ", [Check15] = " & Change_To_String(Check15.Checked) & ", [Check16] = " &
                        Change_To_String(Check16.Checked) & ", [Check17] = " & Change_To_String(Check17.Checked) & ", [Check18] = " & Change_To_String(Check18.Checked) & ", [Check19] = " & Change_To_String(Check19.Checked) & ", [Check20] = " & Change_To_String(Check20.Checked) & ", [Check21] = " & Change_To_String(Check21.Checked) & ", [Check22] = " & Change_To_String(Check22.Checked) & ", [Check23] = " & Change_To_String(Check23.Checked) &
                        ", [Check24] = " & Change_To_String(Check24.Checked) & ", [Check26] = " & Change_To_String(Check26.Checked) & ", [Check27] = " & Change_To_String(Check27.Checked) & ", [Check28] = " & Change_To_String(Check28.Checked) & ", [Check29] = " & Change_To_String(Check29.Checked) & ", [Check30] = " & Change_To_String(Check30.Checked) & ", [Check31] = " & Change_To_String(Check31.Checked) & ", [Check33] = " & Change_To_String(Check33.Checked) &
                        ", [Check34] = " & Change_To_String(Check34.Checked) & ", [Check36] = " & Change_To_String(Check36.Checked) & ", [Check37] = " & Change_To_String(Check37.Checked) &
                        ", [Kind] = '" & Sql_Text(Kind.Text) & "', [SGroup] = '" & Sql_Text(SGroup.Text) & "', [Stock] = '" & Sql_Text(Stock.Text) & "', [Money] = '" & Sql_Text(Money.Text) & "', [Digits] = " & Val(Digits.Text) & ", [SalePrice] = '" & Sql_Text(SalePrice.Text) & "', [SalePriceE] = '" & Sql_Text(Money1.Text) &
                        "', [PurPrice] = '" & Sql_Text(PurPrice.Text) & "', [PurPriceE] = '" & Sql_Text(WeekEnd.Text) & "', [Code1] = '" & Sql_Text(Code1.Text) & "', [Name1] = '" & Sql_Text(Name1.Text) & "', [Code2] = '" & Sql_Text(Code2.Text) & "', [Name2] = '" & Sql_Text(Name2.Text) & "', [Code3] = '" & Sql_Text(Code3.Text) & "', [Name3] = '" & Sql_Text(Name3.Text) & "', [Code4] = '" & Sql_Text(Code4.Text) & "', [Name4] = '" & Sql_Text(Name4.Text) &
                        "', [Code5] = '" & Sql_Text(Code5.Text) & "', [Name5] = '" & Sql_Text(Name5.Text) & "', [Code6] = '" & Sql_Text(Code6.Text) & "', [Name6] = '" & Sql_Text(Name6.Text) & "', [Code7] = '" & Sql_Text(Code7.Text) & "', [Name7] = '" & Sql_Text(Name7.Text) & "', [Code8] = '" & Sql_Text(Code8.Text) & "', [Name8] = '" & Sql_Text(Name8.Text) & "', [Code9] = '" & Sql_Text(Code9.Text) & "', [Name9] = '" & Sql_Text(Name9.Text) & "', [Code10] = '" & Sql_Text(Code10.Text) & "', [Name10] = '" & Sql_Text(Name10.Text) &
                        "', [Code11] = '" & Sql_Text(Code11.Text) & "', [Name11] = '" & Sql_Text(Name11.Text) & "', [Code12] = '" & Sql_Text(Code12.Text) & "', [Name12] = '" & Sql_Text(Name12.Text) & "', [Code13] = '" & Sql_Text(Code13.Text) & "', [Name13] = '" & Sql_Text(Name13.Text) & "', [Code14] = '" & Sql_Text(Code14.Text) & "', [Name14] = '" & Sql_Text(Name14.Text) &
                        "', [NumCode1] = " & ListNum(1) & ", [NumCode2] = " & ListNum(2) & ", [NumCode3] = " & ListNum(3) & ", [NumCode4] = " & ListNum(4) & ", [NumCode5] = " & ListNum(5) & ", [NumCode6] = " & ListNum(6) & ", [NumCode7] = " & ListNum(7) & ", [NumCode8] = " & ListNum(8) &
                        ", [NumCode9] = " & ListNum(9) & ", [NumCode10] = " & ListNum(10) & ", [NumCode11] = " & ListNum(11) & ", [NumCode12] = " & ListNum(12) & ", [NumCode13] = " & ListNum(13) & ", [NumCode14] = " & ListNum(14) & ", [Title1] = '" & Sql_Text(Title1.Text) & "', [Title2] = '" & Sql_Text(Title2.Text) & "', [Title3] = '" & Sql_Text(Title3.Text) & "', [SDataBase] = '" & Sql_Text(SDataBase.Text) & "'",
                        " Where [Number] = " & NumRec)

        ' Text01 and Text04 through Text20 go to the Others row under the same NumRec filter as
        ' Constants.
        Data_UpDate("Others", "[Text01] = '" & Sql_Text(Text01.Text) & "', [Text04] = '" & Sql_Text(Text04.Text) & "', [Text05] = '" & Sql_Text(Text05.Text) & "', [Text06] = '" & Sql_Text(Text06.Text) & "', [Text07] = '" & Sql_Text(Text07.Text) & "', [Text08] = '" & Sql_Text(Text08.Text) &
                    "', [Text09] = '" & Sql_Text(Text09.Text) & "', [Text10] = '" & Sql_Text(Text10.Text) & "', [Text11] = '" & Sql_Text(Text11.Text) & "', [Text12] = '" & Sql_Text(Text12.Text) & "', [Text13] = '" & Sql_Text(Text13.Text) & "', [Text14] = '" & Sql_Text(Text14.Text) & "', [Text15] = '" & Sql_Text(Text15.Text) & "', [Text16] = '" & Sql_Text(Text16.Text) & "', [Text17] = '" & Sql_Text(Text17.Text) &
                    "', [Text18] = '" & Sql_Text(Text18.Text) & "', [Text19] = '" & Sql_Text(Text19.Text) & "', [Text20] = '" & Sql_Text(Text20.Text) & "'", " Where [Number] = " & NumRec)

        ' The same five checkboxes are copied into Users_EmpChk at the end of this method, so a
        ' column added here needs a matching assignment there.
        Data_UpDate("Emp_Users", "[U87] = " & Change_To_String(Check87.Checked) & ", [U93] = " & Change_To_String(Check93.Checked) &
                    ", [U94] = " & Change_To_String(Check94.Checked) & ", [U95] = " & Change_To_String(Check95.Checked) & ", [U99] = " & Change_To_String(Check99.Checked), " Where [Number] = " & NumRec)

        E_Email = ""
        E_Fax = ""
        ' ACC_T rows keep flags as 1 or 0 in Num; Answer carries the ACC_T_Num1 checkbox into row
        ' 1.
        If ACC_T_Num1.Checked Then Answer = 1 Else Answer = 0

        Users_ACC_T_Num3 = Val(txtUsers_ACC_T_Num3.Text)     ' VAT
        If ACC_T_Num5.Checked Then E_update = 1 Else E_update = 0       ' Filed ItemsCode In Asl_Mat If Item Not Exist
        If ACC_T_Num6.Checked Then S_Purchase = 1 Else S_Purchase = 0       ' Purchase Without Invoice Code And Date

        ' Rows 5 and 6 use their Note column as a marker: "X" when the matching checkbox is
        ' ticked, otherwise the empty string set above.
        If ACC_T_Note5.Checked Then E_Email = "X"
        If ACC_T_Note6.Checked Then E_Fax = "X"

        '------------------- ضريبة القيمة المضافة  --------------------
        Data_UpDate("ACC_T", "[Num] = " & Answer & ", [Amount] = " & Val(ACC_T_Amount1.Text), " Where [Number] = 1")     ' Stop Sale If VAT Is Null
        ' ACC_T holds fixed rows addressed by Number, each reusing the generic Num, Amount, Note
        ' and NumDoc columns for one setting; only the columns listed for a row are changed.
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Note2.Text) & "', [NumDoc] = '" & Sql_Text(ACC_T_NumDoc2.Text) & "'", " Where [Number] = 2")    ' Rate Spoilage
        Data_UpDate("ACC_T", "[Num] = " & Users_ACC_T_Num3 & ", [Note] = '" & Sql_Text(ACC_T_Note3.Text) & "', [NumDoc] = '" & Sql_Text(ACC_T_NumDoc3.Text) & "'", " Where [Number] = 3")      ' VAT
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Note4.Text) & "', [NumDoc] = '" & Sql_Text(ACC_T_NumDoc4.Text) & "'", " Where [Number] = 4")    ' Rate Purchase
        Data_UpDate("ACC_T", "[Num] = " & E_update & ", [Note] = '" & E_Email & "', [Amount] = " & Val(ACC_T_Amount5.Text), " Where [Number] = 5")      ' الترقيم في دليل الصنف إذا لم يوجد 
        Data_UpDate("ACC_T", "[Num] = " & S_Purchase & ", [Note] = '" & E_Fax & "', [Amount] = " & Val(ACC_T_Amount6.Text) & ", [NumDoc] = '" & Sql_Text(ACC_T_NumDoc6.Text) & "'", " Where [Number] = 6")
        ' Rows 7 to 11 hold header lines Header0 to Header4, and rows 12 to 16 hold footer lines
        ' Footer0 to Footer4, one Note each.
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Header0.Text) & "'", " Where [Number] = 7")
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Header1.Text) & "'", " Where [Number] = 8")
        Data_UpDate("ACC_T", "[Num] = " & Val(txtUsers_ACC_T_Year.Text) & ", [Amount] = " & Val(txtUsers_ACC_T_VAT.Text) & ", [Note] = '" & Sql_Text(ACC_T_Users_Header2.Text) & "'", " Where [Number] = 9")     ' VAT
        Data_UpDate("ACC_T", "[Num] = " & Val(txtUsers_ACC_T_InvDigit.Text) & ", [Note] = '" & Sql_Text(ACC_T_Users_Header3.Text) & "'", " Where [Number] = 10")     ' Users Items Digit
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Header4.Text) & "'", " Where [Number] = 11")

        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Footer0.Text) & "'", " Where [Number] = 12")
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Footer1.Text) & "'", " Where [Number] = 13")
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Footer2.Text) & "'", " Where [Number] = 14")
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Footer3.Text) & "'", " Where [Number] = 15")
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(ACC_T_Users_Footer4.Text) & "'", " Where [Number] = 16")

        ' Name15 and Code15 have no Constants column; they go to row 19, with the name in Note and
        ' the code in NumDoc.
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(Name15.Text) & "', [NumDoc] = '" & Sql_Text(Code15.Text) & "'", " Where [Number] = 19")

        ' Row 20 keeps the sender account: the password text in Note and the sender address in
        ' NumDoc.
        Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(txtUsers_ACC_T_FromPassword.Text) & "', [NumDoc] = '" & Sql_Text(txtUsers_ACC_T_FromEmail.Text) & "'", " Where [Number] = 20")
        ' Row 21 stores the recipient in Note and the mail service as a literal in NumDoc:
        ' 'Outlook' when Option1 is checked, 'GMail' otherwise.
        If Option1.Checked Then        ' Outlook
            Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(txtUsers_ACC_T_ToEmail.Text) & "', [NumDoc] = 'Outlook'", " Where [Number] = 21")
        Else
            Data_UpDate("ACC_T", "[Note] = '" & Sql_Text(txtUsers_ACC_T_ToEmail.Text) & "', [NumDoc] = 'GMail'", " Where [Number] = 21")
        End If

        Close_Net()

        ' Update Variable
        Read_Constants()

        ' These assignments come after Read_Constants, so the flags end holding the checkbox
        ' values just written to Emp_Users columns U87, U93, U94, U95 and U99, indexed by the same
        ' numbers.
        Users_EmpChk(87) = Check87.Checked
        Users_EmpChk(93) = Check93.Checked
        Users_EmpChk(94) = Check94.Checked
        Users_EmpChk(95) = Check95.Checked
        Users_EmpChk(99) = Check99.Checked
    End Sub

End Class
