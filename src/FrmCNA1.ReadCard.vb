Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills this form from the Constants, Others and Emp_Users rows whose Number equals NumRec,
    ''' then from the Read_ACC_T records. After that it turns the values read into checkbox states
    ''' and box texts, so callers set NumRec before calling it.
    ''' </summary>
    Private Sub Read_Card()
        ' Any failing statement below is skipped and the method carries on. If no row matches
        ' NumRec, every field read raises an error and is passed over, so the controls filled
        ' from the tables stay blank.
        On Error Resume Next
        ' The controls and arrays filled from the tables are blanked first. A failed read
        ' therefore leaves these empty rather than showing values from an earlier call.
        Code1.Text = ""
        Code2.Text = ""
        Code3.Text = ""
        Code4.Text = ""
        Code5.Text = ""
        Code6.Text = ""
        Code7.Text = ""
        Code8.Text = ""
        Code9.Text = ""
        Code10.Text = ""
        Code11.Text = ""
        Code12.Text = ""
        Code13.Text = ""
        Code14.Text = ""
        Dim Ctl As Control
        ' The loop blanks each listed control in turn. A control that one of the branches fills
        ' from a column belongs either in this list or with the Code lines above, so that a failed
        ' read leaves it empty instead of keeping text from the record shown before.
        For Each Ctl In New Control() {Kind, SGroup, Stock, Digits, Money, Money1, SalePrice, PurPrice, WeekEnd,
                Name1, Name2, Name3, Name4, Name5, Name6, Name7, Name8, Name9, Name10, Name11, Name12, Name13, Name14,
                Title1, Title2, Title3, SDataBase, Text01, Text04, Text05, Text06, Text07, Text08, Text09, Text10,
                Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20}
            Ctl.Text = ""
        Next
        ' Every element from 0 to Count - 1 is reset, whatever the array's length. An element the
        ' Check0 to Check39 loop does not reach, such as any above 39, therefore holds False
        ' rather than an older value.
        For J As Integer = 0 To Users_Check.Count - 1 : Users_Check(J) = False : Next
        ' Array.Clear sets every element to its type's default. The U1 to U100 loops never write
        ' index 0, so after this method it holds that default.
        Array.Clear(Users_EmpChk, 0, Users_EmpChk.Length)
        Dim I As Integer
        ' The three branches run the same three queries and fill the same controls. A change to
        ' one branch has to be repeated in the other two. Any other DatabaseType skips the table
        ' reads, but the Read_ACC_T calls below still run.
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' NumRec is turned into text and joined into the query, so its value at the time of
            ' the call chooses the record. The same Number keys the Constants, Others and
            ' Emp_Users rows, and CmdDel_Click in FrmCNA2 removes rows with one Number from these
            ' tables and Users together.
            GSQLCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            ' Only the first row returned is used. Any further rows with the same Number are
            ' ignored.
            GDR.Read()
            ' Users_Check needs at least 40 elements for this loop. On a shorter array the
            ' assignments past its end fail and are skipped, and the loop carries on.
            For I = 0 To 39
                ' Str puts a leading space before a non-negative number and Trim removes it, so I
                ' = 5 gives " 5" and then the column name "Check5". This covers Check0 to Check39,
                ' filling Users_Check(0) to Users_Check(39).
                Users_Check(I) = GDR("Check" & Trim(Str((I))))
            Next
            ' Each column value is converted to String on assignment. A database NULL cannot be
            ' converted, so that assignment fails and is skipped, and the control keeps the empty
            ' text set above.
            Kind.Text = GDR("Kind")
            SGroup.Text = GDR("SGroup")
            Stock.Text = GDR("Stock")
            Digits.Text = GDR("Digits")
            Money.Text = GDR("Money")
            ' Money1 is filled from column SalePriceE, and WeekEnd below is filled from PurPriceE,
            ' so here the control names and the column names differ. Renaming either side has to
            ' keep this pairing in all three branches.
            Money1.Text = GDR("SalePriceE")
            SalePrice.Text = GDR("SalePrice")
            PurPrice.Text = GDR("PurPrice")
            WeekEnd.Text = GDR("PurPriceE")
            ' Code1 to Code14 are cleared one by one at the top rather than in the loop. The
            ' effect on a failed read is the same.
            Code1.Text = GDR("Code1")
            Code2.Text = GDR("Code2")
            Code3.Text = GDR("Code3")
            Code4.Text = GDR("Code4")
            Code5.Text = GDR("Code5")
            Code6.Text = GDR("Code6")
            Code7.Text = GDR("Code7")
            Code8.Text = GDR("Code8")
            Code9.Text = GDR("Code9")
            Code10.Text = GDR("Code10")
            Code11.Text = GDR("Code11")
            Code12.Text = GDR("Code12")
            Code13.Text = GDR("Code13")
            Code14.Text = GDR("Code14")
            Name1.Text = GDR("Name1")
            Name2.Text = GDR("Name2")
            Name3.Text = GDR("Name3")
            Name4.Text = GDR("Name4")
            Name5.Text = GDR("Name5")
            Name6.Text = GDR("Name6")
            Name7.Text = GDR("Name7")
            Name8.Text = GDR("Name8")
            Name9.Text = GDR("Name9")
            Name10.Text = GDR("Name10")
            Name11.Text = GDR("Name11")
            Name12.Text = GDR("Name12")
            Name13.Text = GDR("Name13")
            Name14.Text = GDR("Name14")
            Title1.Text = GDR("Title1")
            Title2.Text = GDR("Title2")
            Title3.Text = GDR("Title3")
            SDataBase.Text = GDR("SDataBase")

            ' The reader must be closed before the command opens the next one, because a
            ' connection allows only one open data reader at a time.
            GDR.Close()
            ' The Others query reuses the same command object and NumRec. Only CommandText changes
            ' between the three queries.
            GSQLCmd.CommandText = "SELECT * FROM [Others] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' The controls read here, Text01 and Text04 to Text20, are the same Text controls the
            ' loop at the top blanks.
            Text01.Text = GDR("Text01")
            Text04.Text = GDR("Text04")
            Text05.Text = GDR("Text05")
            Text06.Text = GDR("Text06")
            Text07.Text = GDR("Text07")
            Text08.Text = GDR("Text08")
            Text09.Text = GDR("Text09")
            Text10.Text = GDR("Text10")
            Text11.Text = GDR("Text11")
            Text12.Text = GDR("Text12")
            Text13.Text = GDR("Text13")
            Text14.Text = GDR("Text14")
            Text15.Text = GDR("Text15")
            Text16.Text = GDR("Text16")
            Text17.Text = GDR("Text17")
            Text18.Text = GDR("Text18")
            Text19.Text = GDR("Text19")
            Text20.Text = GDR("Text20")
            ' This close comes before the Emp_Users query for the same reason as the close after
            ' the Constants fields.
            GDR.Close()
            ' FrmCNA2 reads the same Emp_Users row, with the same U1 to U100 columns, into its
            ' ChkEmpList array.
            GSQLCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Users_EmpChk needs at least 101 elements, because index 100 is written.
            For I = 1 To 100
                ' Convert.ToString adds no leading space, so I = 7 gives "U7". This fills
                ' Users_EmpChk(1) to Users_EmpChk(100) from U1 to U100.
                Users_EmpChk(I) = GDR("U" & Convert.ToString(I))
            Next
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' This branch does the same work as the SQL Server branch, through the OleDb command
            ' and reader. The query text, including the bracketed names, is identical.
            AccessCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For I = 0 To 39
                Users_Check(I) = AccessDR("Check" & Trim(Str((I))))
            Next
            Kind.Text = AccessDR("Kind")
            SGroup.Text = AccessDR("SGroup")
            Stock.Text = AccessDR("Stock")
            Digits.Text = AccessDR("Digits")
            Money.Text = AccessDR("Money")
            Money1.Text = AccessDR("SalePriceE")
            SalePrice.Text = AccessDR("SalePrice")
            PurPrice.Text = AccessDR("PurPrice")
            WeekEnd.Text = AccessDR("PurPriceE")
            Code1.Text = AccessDR("Code1")
            Code2.Text = AccessDR("Code2")
            Code3.Text = AccessDR("Code3")
            Code4.Text = AccessDR("Code4")
            Code5.Text = AccessDR("Code5")
            Code6.Text = AccessDR("Code6")
            Code7.Text = AccessDR("Code7")
            Code8.Text = AccessDR("Code8")
            Code9.Text = AccessDR("Code9")
            Code10.Text = AccessDR("Code10")
            Code11.Text = AccessDR("Code11")
            Code12.Text = AccessDR("Code12")
            Code13.Text = AccessDR("Code13")
            Code14.Text = AccessDR("Code14")
            Name1.Text = AccessDR("Name1")
            Name2.Text = AccessDR("Name2")
            Name3.Text = AccessDR("Name3")
            Name4.Text = AccessDR("Name4")
            Name5.Text = AccessDR("Name5")
            Name6.Text = AccessDR("Name6")
            Name7.Text = AccessDR("Name7")
            Name8.Text = AccessDR("Name8")
            Name9.Text = AccessDR("Name9")
            Name10.Text = AccessDR("Name10")
            Name11.Text = AccessDR("Name11")
            Name12.Text = AccessDR("Name12")
            Name13.Text = AccessDR("Name13")
            Name14.Text = AccessDR("Name14")
            Title1.Text = AccessDR("Title1")
            Title2.Text = AccessDR("Title2")
            Title3.Text = AccessDR("Title3")
            SDataBase.Text = AccessDR("SDataBase")

            AccessDR.Close()
            AccessCmd.CommandText = "SELECT * FROM [Others] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            Text01.Text = AccessDR("Text01")
            Text04.Text = AccessDR("Text04")
            Text05.Text = AccessDR("Text05")
            Text06.Text = AccessDR("Text06")
            Text07.Text = AccessDR("Text07")
            Text08.Text = AccessDR("Text08")
            Text09.Text = AccessDR("Text09")
            Text10.Text = AccessDR("Text10")
            Text11.Text = AccessDR("Text11")
            Text12.Text = AccessDR("Text12")
            Text13.Text = AccessDR("Text13")
            Text14.Text = AccessDR("Text14")
            Text15.Text = AccessDR("Text15")
            Text16.Text = AccessDR("Text16")
            Text17.Text = AccessDR("Text17")
            Text18.Text = AccessDR("Text18")
            Text19.Text = AccessDR("Text19")
            Text20.Text = AccessDR("Text20")
            AccessDR.Close()
            AccessCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For I = 1 To 100
                Users_EmpChk(I) = AccessDR("U" & Convert.ToString(I))
            Next
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL does not accept square brackets as identifier quotes, so this branch leaves
            ' the table and column names unquoted.
            MySQLCmd.CommandText = "SELECT * FROM Constants Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For I = 0 To 39
                Users_Check(I) = MyDR("Check" & Trim(Str((I))))
            Next
            Kind.Text = MyDR("Kind")
            SGroup.Text = MyDR("SGroup")
            Stock.Text = MyDR("Stock")
            Digits.Text = MyDR("Digits")
            Money.Text = MyDR("Money")
            Money1.Text = MyDR("SalePriceE")
            SalePrice.Text = MyDR("SalePrice")
            PurPrice.Text = MyDR("PurPrice")
            WeekEnd.Text = MyDR("PurPriceE")
            Code1.Text = MyDR("Code1")
            Code2.Text = MyDR("Code2")
            Code3.Text = MyDR("Code3")
            Code4.Text = MyDR("Code4")
            Code5.Text = MyDR("Code5")
            Code6.Text = MyDR("Code6")
            Code7.Text = MyDR("Code7")
            Code8.Text = MyDR("Code8")
            Code9.Text = MyDR("Code9")
            Code10.Text = MyDR("Code10")
            Code11.Text = MyDR("Code11")
            Code12.Text = MyDR("Code12")
            Code13.Text = MyDR("Code13")
            Code14.Text = MyDR("Code14")
            Name1.Text = MyDR("Name1")
            Name2.Text = MyDR("Name2")
            Name3.Text = MyDR("Name3")
            Name4.Text = MyDR("Name4")
            Name5.Text = MyDR("Name5")
            Name6.Text = MyDR("Name6")
            Name7.Text = MyDR("Name7")
            Name8.Text = MyDR("Name8")
            Name9.Text = MyDR("Name9")
            Name10.Text = MyDR("Name10")
            Name11.Text = MyDR("Name11")
            Name12.Text = MyDR("Name12")
            Name13.Text = MyDR("Name13")
            Name14.Text = MyDR("Name14")
            Title1.Text = MyDR("Title1")
            Title2.Text = MyDR("Title2")
            Title3.Text = MyDR("Title3")
            SDataBase.Text = MyDR("SDataBase")

            MyDR.Close()
            MySQLCmd.CommandText = "SELECT * FROM Others Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            Text01.Text = MyDR("Text01")
            Text04.Text = MyDR("Text04")
            Text05.Text = MyDR("Text05")
            Text06.Text = MyDR("Text06")
            Text07.Text = MyDR("Text07")
            Text08.Text = MyDR("Text08")
            Text09.Text = MyDR("Text09")
            Text10.Text = MyDR("Text10")
            Text11.Text = MyDR("Text11")
            Text12.Text = MyDR("Text12")
            Text13.Text = MyDR("Text13")
            Text14.Text = MyDR("Text14")
            Text15.Text = MyDR("Text15")
            Text16.Text = MyDR("Text16")
            Text17.Text = MyDR("Text17")
            Text18.Text = MyDR("Text18")
            Text19.Text = MyDR("Text19")
            Text20.Text = MyDR("Text20")
            MyDR.Close()
            MySQLCmd.CommandText = "SELECT * FROM Emp_Users Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For I = 1 To 100
                Users_EmpChk(I) = MyDR("U" & Convert.ToString(I))
            Next
            MyDR.Close()
        End If
        ' These calls run for every DatabaseType, after the table reads. Each call passes its own
        ' record number (1 to 16, then 19 to 21) with its own mix of variables and control texts.
        Call Read_ACC_T(1, Users_ACC_T_Num1, Users_ACC_T_Note1, "", ACC_T_Amount1.Text)
        ' Variables passed in these calls (Users_ACC_T_Num1, Num3, Num5, Num6, Note5, Note6, Year,
        ' InvDigit and EmailType) are turned into control states by the code after the last call.
        ' That code therefore depends on these calls running first.
        Call Read_ACC_T(2, Users_ACC_T_Num2, ACC_T_Note2.Text, ACC_T_NumDoc2.Text, 0)
        Call Read_ACC_T(3, Users_ACC_T_Num3, ACC_T_Note3.Text, ACC_T_NumDoc3.Text, 0)
        Call Read_ACC_T(4, 0, ACC_T_Note4.Text, ACC_T_NumDoc4.Text, 0)
        Call Read_ACC_T(5, Users_ACC_T_Num5, Users_ACC_T_Note5, "", ACC_T_Amount5.Text)
        Call Read_ACC_T(6, Users_ACC_T_Num6, Users_ACC_T_Note6, ACC_T_NumDoc6.Text, ACC_T_Amount6.Text)
        Call Read_ACC_T(7, 0, ACC_T_Users_Header0.Text, "", 0)
        Call Read_ACC_T(8, 0, ACC_T_Users_Header1.Text, "", 0)
        Call Read_ACC_T(9, Users_ACC_T_Year, ACC_T_Users_Header2.Text, "", txtUsers_ACC_T_VAT.Text)
        Call Read_ACC_T(10, Users_ACC_T_InvDigit, ACC_T_Users_Header3.Text, "", 0)
        Call Read_ACC_T(11, 0, ACC_T_Users_Header4.Text, "", 0)

        Call Read_ACC_T(12, 0, ACC_T_Users_Footer0.Text, "", 0)
        Call Read_ACC_T(13, 0, ACC_T_Users_Footer1.Text, "", 0)
        Call Read_ACC_T(14, 0, ACC_T_Users_Footer2.Text, "", 0)
        Call Read_ACC_T(15, 0, ACC_T_Users_Footer3.Text, "", 0)
        Call Read_ACC_T(16, 0, ACC_T_Users_Footer4.Text, "", 0)
        ' Name15 and Code15 are filled only through record 19, not from the Constants table, and
        ' the loop at the top does not blank them.
        Call Read_ACC_T(19, 0, Name15.Text, Code15.Text, 0)


        Call Read_ACC_T(20, 0, txtUsers_ACC_T_FromPassword.Text, txtUsers_ACC_T_FromEmail.Text, 0)
        ' Users_ACC_T_EmailType goes in the fourth slot here, and the test against "Outlook" below
        ' reads it.
        Call Read_ACC_T(21, 0, txtUsers_ACC_T_ToEmail.Text, Users_ACC_T_EmailType, 0)
        ' This is filled from Users_ACC_T_Year only after the Read_ACC_T call with 9 that receives
        ' that variable. The same applies to Users_ACC_T_InvDigit and the call with 10.
        txtUsers_ACC_T_Year.Text = Users_ACC_T_Year
        txtUsers_ACC_T_InvDigit.Text = Users_ACC_T_InvDigit


        ' Only the value "Outlook" selects Option1. Any other value, including an empty string,
        ' selects Option2.
        If Users_ACC_T_EmailType = "Outlook" Then
            Option1.Checked = True
        Else
            Option2.Checked = True
        End If


        ' Any non-zero number ticks the box. Zero clears it.
        If Users_ACC_T_Num1 = 0 Then
            ACC_T_Num1.Checked = False
        Else
            ACC_T_Num1.Checked = True
        End If
        ' Users_ACC_T_Num3 is shown as text in a box, unlike Num1, Num5 and Num6, which only tick
        ' a checkbox.
        txtUsers_ACC_T_Num3.Text = Users_ACC_T_Num3


        ' Users_ACC_T_Num2 is passed to call 2 but not used after the calls. Only Num1, Num5 and
        ' Num6 set boxes.
        If Users_ACC_T_Num5 = 0 Then
            ACC_T_Num5.Checked = False
        Else
            ACC_T_Num5.Checked = True
        End If
        If Users_ACC_T_Num6 = 0 Then
            ACC_T_Num6.Checked = False
        Else
            ACC_T_Num6.Checked = True
        End If
        ' Any non-empty note ticks the box, and an empty string clears it.
        If Users_ACC_T_Note5 = "" Then
            ACC_T_Note5.Checked = False
        Else
            ACC_T_Note5.Checked = True
        End If
        ' Users_ACC_T_Note1 is passed to call 1 but sets no box. Only Note5 and Note6 do.
        If Users_ACC_T_Note6 = "" Then
            ACC_T_Note6.Checked = False
        Else
            ACC_T_Note6.Checked = True
        End If
        ' Each CheckN box shows Users_Check(N), which was read from column CheckN.
        Check0.Checked = Users_Check(0)
        Check1.Checked = Users_Check(1)
        Check2.Checked = Users_Check(2)
        Check3.Checked = Users_Check(3)
        Check4.Checked = Users_Check(4)
        Check5.Checked = Users_Check(5)
        Check6.Checked = Users_Check(6)
        Check7.Checked = Users_Check(7)
        Check8.Checked = Users_Check(8)
        Check9.Checked = Users_Check(9)
        Check10.Checked = Users_Check(10)
        ' No line here uses Users_Check(11). Elements 25, 32, 35, 38 and 39 are likewise read from
        ' the table but set no box in this method.
        Check12.Checked = Users_Check(12)
        Check13.Checked = Users_Check(13)
        Check14.Checked = Users_Check(14)
        Check15.Checked = Users_Check(15)
        Check16.Checked = Users_Check(16)
        Check17.Checked = Users_Check(17)
        ' This line indexes with Enum_Check.Warning_Lower_Price rather than a literal, so Check18
        ' shows whichever element that enum member's value selects.
        Check18.Checked = Users_Check(Enum_Check.Warning_Lower_Price)
        Check19.Checked = Users_Check(19)
        Check20.Checked = Users_Check(20)
        Check21.Checked = Users_Check(21)
        Check22.Checked = Users_Check(22)
        Check23.Checked = Users_Check(23)
        Check24.Checked = Users_Check(24)
        Check26.Checked = Users_Check(26)
        Check27.Checked = Users_Check(27)
        Check28.Checked = Users_Check(28)
        Check29.Checked = Users_Check(29)
        Check30.Checked = Users_Check(30)
        Check31.Checked = Users_Check(31)
        Check33.Checked = Users_Check(33)
        Check34.Checked = Users_Check(34)
        Check36.Checked = Users_Check(36)
        Check37.Checked = Users_Check(37)
        ' These boxes take their values from Users_EmpChk, not Users_Check. Check87 shows column
        ' U87, and the others follow the same numbering.
        Check87.Checked = Users_EmpChk(87)
        ' Only elements 87, 93, 94, 95 and 99 of Users_EmpChk are shown here. The other values
        ' read from Emp_Users stay only in the array.
        Check93.Checked = Users_EmpChk(93)
        Check94.Checked = Users_EmpChk(94)
        Check95.Checked = Users_EmpChk(95)
        Check99.Checked = Users_EmpChk(99)
    End Sub
End Class
