' Loads user names into two list controls and writes the form's settings back to whichever of
' three database engines DatabaseType selects. S_Save opens the connection and issues one
' Data_UpDate per table or per fixed ACC_T row. It then closes the connection, calls
' Read_Constants and copies five checkbox states into Users_EmpChk. All text taken from the form's
' boxes and placed inside quotes goes through SqlText first, while Val results, ListNum entries
' and checkbox values are written unquoted. The Constants, Others and Emp_Users updates target the
' record whose [Number] equals NumRec, whereas ACC_T rows are addressed by fixed numbers.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills List_Id and Users_List in step, so index n of one list holds the [Number] of the user
    ''' whose name sits at index n of the other; code mapping a chosen name back to its record
    ''' depends on that alignment. It calls no Open_Net itself, so the active engine's command must
    ''' already have an open connection.
    ''' </summary>
    Private Sub Read_Users()
        ' Clear List Users 
        Users_List.Items.Clear()
        ' Both lists are cleared before the engine check, so if DatabaseType matches none of the
        ' three branches they simply end up empty.
        List_Id.Items.Clear()
        ' Each branch runs the same query through that engine's shared command and reader fields
        ' and closes the reader before leaving, so later statements can reuse the same command and
        ' connection.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read
                List_Id.Items.Add(GDR("Number"))
                Users_List.Items.Add(GDR("UserName"))
            End While
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read
                List_Id.Items.Add(AccessDR("Number"))
                Users_List.Items.Add(AccessDR("UserName"))
            End While
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Users"
            MyDR = MySQLCmd.ExecuteReader
            While MyDR.Read
                List_Id.Items.Add(MyDR("Number"))
                Users_List.Items.Add(MyDR("UserName"))
            End While
            MyDR.Close()
        End If

    End Sub

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a '...' literal without ending it
    ''' early, e.g. O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Writes in a fixed order: open connection, update Constants, Others and Emp_Users for NumRec,
    ''' update ACC_T rows, close, reload constants, then refresh the in-memory permission flags.
    ''' </summary>
    Private Sub S_Save()

        ' These stay empty unless the matching checkbox is ticked, when they become "X"; since
        ' they only ever hold those two values, they are placed in the SQL without SqlText.
        Dim ACC_T_Note5Text As String = ""
        Dim ACC_T_Note6Text As String = ""
        ' NumCode1, NumCode2 and i each become a 0/1 flag from a checkbox and are written unquoted
        ' into [Num] of ACC_T rows 1, 5 and 6.
        Dim NumCode1 As Integer
        Dim NumCode2 As Integer
        Dim i As Integer
        ' One connection serves every update below and is closed only after the last one.
        Open_Net()
        ' Checkbox values pass through Change_To_String unquoted, Digits goes through Val so "4"
        ' gives 4 and blank or non-numeric text gives 0, and the fourteen ListNum entries go in as
        ' bare numbers. Kind and three price-related boxes also pass through To_Arabic before
        ' SqlText.
        Data_UpDate("Constants", "[Check0] = " & Change_To_String(Check0.Checked) & ", [Check1] = " & _
                    Change_To_String(Check1.Checked) & ", [Check2] = " & _
                    Change_To_String(Check2.Checked) & ", [Check3] = " & _
                    Change_To_String(Check3.Checked) & ", [Check4] = " & _
                    Change_To_String(Check4.Checked) & ", [Check5] = " & _
                    Change_To_String(Check5.Checked) & ", [Check6] = " & _
                    Change_To_String(Check6.Checked) & ", [Check7] = " & _
                    Change_To_String(Check7.Checked) & ", [Check8] = " & _
                    Change_To_String(Check8.Checked) & ", [Check9] = " & _
                    Change_To_String(Check9.Checked) & ", [Check10] = " & _
                    Change_To_String(Check10.Checked) & ", [Check12] = " & _
                    Change_To_String(Check12.Checked) & ", [Check13] = " & _
                    Change_To_String(Check13.Checked) & ", [Check14] = " & _
                    Change_To_String(Check14.Checked) & ", [Check15] = " & _
                    Change_To_String(Check15.Checked) & ", [Check16] = " & _
                    Change_To_String(Check16.Checked) & ", [Check17] = " & _
                    Change_To_String(Check17.Checked) & ", [Check18] = " & _
                    Change_To_String(Check18.Checked) & ", [Check19] = " & _
                    Change_To_String(Check19.Checked) & ", [Check20] = " & _
                    Change_To_String(Check20.Checked) & ", [Check21] = " & _
                    Change_To_String(Check21.Checked) & ", [Check22] = " & _
                    Change_To_String(Check22.Checked) & ", [Check23] = " & _
                    Change_To_String(Check23.Checked) & ", [Check24] = " & _
                    Change_To_String(Check24.Checked) & ", [Check26] = " & _
                    Change_To_String(Check26.Checked) & ", [Check27] = " & _
                    Change_To_String(Check27.Checked) & ", [Check28] = " & _
                    Change_To_String(Check28.Checked) & ", [Check29] = " & _
                    Change_To_String(Check29.Checked) & ", [Check30] = " & _
                    Change_To_String(Check30.Checked) & ", [Check31] = " & _
                    Change_To_String(Check31.Checked) & ", [Check33] = " & _
                    Change_To_String(Check33.Checked) & ", [Check34] = " & _
                    Change_To_String(Check34.Checked) & ", [Check36] = " & _
                    Change_To_String(Check36.Checked) & ", [Check37] = " & _
                    Change_To_String(Check37.Checked) & ", " & _
                    "[Kind] = '" & SqlText(To_Arabic(Kind.Text)) & "', [SGroup] = '" & SqlText(SGroup.Text) & "', " & _
                    "[Stock] = '" & SqlText(Stock.Text) & "', [Money] = '" & SqlText(Money.Text) & "', [Digits] = " & _
                    Val(Digits.Text) & ", [SalePrice] = '" & SqlText(To_Arabic(SalePriceE.Text)) & "', " & _
                    "[SalePriceE] = '" & SqlText(Money1.Text) & "', [PurPrice] = '" & SqlText(To_Arabic(PurPriceE.Text)) & "', " & _
                    "[PurPriceE] = '" & SqlText(To_Arabic(WeekEnd.Text)) & "', [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Name1.Text) & "', " & _
                    "[Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', " & _
                    "[Code4] = '" & SqlText(Code4.Text) & "', [Name4] = '" & SqlText(Name4.Text) & "', [Code5] = '" & SqlText(Code5.Text) & "', [Name5] = '" & SqlText(Name5.Text) & "', " & _
                    "[Code6] = '" & SqlText(Code6.Text) & "', [Name6] = '" & SqlText(Name6.Text) & "', [Code7] = '" & SqlText(Code7.Text) & "', [Name7] = '" & SqlText(Name7.Text) & "', " & _
                    "[Code8] = '" & SqlText(Code8.Text) & "', [Name8] = '" & SqlText(Name8.Text) & "', [Code9] = '" & SqlText(Code9.Text) & "', [Name9] = '" & SqlText(Name9.Text) & "', " & _
                    "[Code10] = '" & SqlText(Code10.Text) & "', [Name10] = '" & SqlText(Name10.Text) & "', [Code11] = '" & SqlText(Code11.Text) & "', [Name11] = '" & SqlText(Name11.Text) & "', " & _
                    "[Code12] = '" & SqlText(Code12.Text) & "', [Name12] = '" & SqlText(Name12.Text) & "', [Code13] = '" & SqlText(Code13.Text) & "', [Name13] = '" & SqlText(Name13.Text) & "', " & _
                    "[Code14] = '" & SqlText(Code14.Text) & "', [Name14] = '" & SqlText(Name14.Text) & "', " & _
                    "[NumCode1] = " & ListNum(1) & ", [NumCode2] = " & ListNum(2) & ", [NumCode3] = " & ListNum(3) & ", [NumCode4] = " & ListNum(4) & ", " & _
                     "[NumCode5] = " & ListNum(5) & ", [NumCode6] = " & ListNum(6) & ", [NumCode7] = " & ListNum(7) & ", [NumCode8] = " & ListNum(8) & ", " & _
                     "[NumCode9] = " & ListNum(9) & ", [NumCode10] = " & ListNum(10) & ", [NumCode11] = " & ListNum(11) & ", [NumCode12] = " & ListNum(12) & ", " & _
                     "[NumCode13] = " & ListNum(13) & ", [NumCode14] = " & ListNum(14) & ", [Title1] = '" & SqlText(Title1.Text) & "', [Title2] = '" & SqlText(Title2.Text) & "', " & _
                     "[Title3] = '" & SqlText(Title3.Text) & "', [SDataBase] = '" & SqlText(SDataBase.Text) & "'", _
                    " Where [Number] = " & NumRec)

        ' Every column here is text, so each value is quoted and escaped with SqlText.
        Data_UpDate("Others", "[Text01] = '" & SqlText(Text01.Text) & "', [Text04] = '" & SqlText(Text04.Text) & "', " & _
                    "[Text05] = '" & SqlText(Text05.Text) & "', [Text06] = '" & SqlText(Text06.Text) & "', [Text07] = '" & SqlText(Text07.Text) & "', " & _
                    "[Text08] = '" & SqlText(Text08.Text) & "', [Text09] = '" & SqlText(Text09.Text) & "', " & _
                    "[Text10] = '" & SqlText(Text10.Text) & "', [Text11] = '" & SqlText(Text11.Text) & "', [Text12] = '" & SqlText(Text12.Text) & "', " & _
                    "[Text13] = '" & SqlText(Text13.Text) & "', [Text14] = '" & SqlText(Text14.Text) & "', " & _
                    "[Text15] = '" & SqlText(Text15.Text) & "', [Text16] = '" & SqlText(Text16.Text) & "', [Text17] = '" & SqlText(Text17.Text) & "', " & _
                    "[Text18] = '" & SqlText(Text18.Text) & "', [Text19] = '" & SqlText(Text19.Text) & "', " & _
                    "[Text20] = '" & SqlText(Text20.Text) & "'", _
                    " Where [Number] = " & NumRec)
        ' The five flags saved here are the same five copied into Users_EmpChk at the end of the
        ' method.
        Data_UpDate("Emp_Users", "[U87] = " & Change_To_String(Check87.Checked) & ", " & _
                     "[U93] = " & Change_To_String(Check93.Checked) & ", " & _
                     "[U94] = " & Change_To_String(Check94.Checked) & ", " & _
                     "[U95] = " & Change_To_String(Check95.Checked) & ", " & _
                     "[U99] = " & Change_To_String(Check99.Checked), _
                     " Where [Number] = " & NumRec)

        ACC_T_Note5Text = ""
        ACC_T_Note6Text = ""
        If ACC_T_Num1.Checked = True Then
            NumCode1 = 1
        Else
            NumCode1 = 0
        End If
        ' Val reads leading digits and CInt rounds halves to even, so "12abc" gives 12, "2.5"
        ' gives 2, "3.5" gives 4 and an empty box gives 0; a number beyond the Integer range makes
        ' CInt throw after the Constants, Others and Emp_Users updates have already run.
        ' Users_ACC_T_Num3 is not a local, so the value outlives this method.
        Users_ACC_T_Num3 = CInt(Val(txtUsers_ACC_T_Num3.Text))
        If ACC_T_Num5.Checked = True Then
            NumCode2 = 1
        Else
            NumCode2 = 0
        End If
        If ACC_T_Num6.Checked = True Then
            i = 1
        Else
            i = 0
        End If
        If ACC_T_Note5.Checked = True Then
            ACC_T_Note5Text = "X"
        End If
        If ACC_T_Note6.Checked = True Then
            ACC_T_Note6Text = "X"
        End If
        ' ACC_T rows share generic Num, Amount, Note and NumDoc columns, and each call sets only
        ' the columns its row uses, leaving the rest as they were.
        Data_UpDate("ACC_T", "[Num] = " & NumCode1 & ", [Amount] = " & Val(ACC_T_Amount1.Text), _
                     " Where [Number] = 1")

        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Note2.Text) & "', [NumDoc] = '" & SqlText(ACC_T_NumDoc2.Text) & "'", _
                     " Where [Number] = 2")

        ' Row 3 takes the integer already rounded into Users_ACC_T_Num3 rather than reading the
        ' text box again.
        Data_UpDate("ACC_T", "[Num] = " & Users_ACC_T_Num3 & ", [Note] = '" & SqlText(ACC_T_Note3.Text) & "', " & _
                     "[NumDoc] = '" & SqlText(ACC_T_NumDoc3.Text) & "'", _
                     " Where [Number] = 3")

        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Note4.Text) & "', [NumDoc] = '" & SqlText(ACC_T_NumDoc4.Text) & "'", _
                     " Where [Number] = 4")

        ' Rows 5 and 6 pair a 0/1 flag with an "X" or empty note and an amount from Val, so
        ' "12.50" is stored as 12.5.
        Data_UpDate("ACC_T", "[Num] = " & NumCode2 & ", [Note] = '" & ACC_T_Note5Text & "', [Amount] = " & Val(ACC_T_Amount5.Text), _
                     " Where [Number] = 5")

        Data_UpDate("ACC_T", "[Num] = " & i & ", [Note] = '" & ACC_T_Note6Text & "', [Amount] = " & Val(ACC_T_Amount6.Text) & ", [NumDoc] = '" & SqlText(ACC_T_NumDoc6.Text) & "'", _
                     " Where [Number] = 6")
        ' Rows 7 to 16 hold header and footer lines, one text box per row in Note.
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Header0.Text) & "'", _
                     " Where [Number] = 7")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Header1.Text) & "'", _
                     " Where [Number] = 8")
        ' Row 9 stores the Year box in [Num] and the VAT box in [Amount], both through Val,
        ' alongside a header line.
        Data_UpDate("ACC_T", "[Num] = " & Val(txtUsers_ACC_T_Year.Text) & ", [Amount] = " & Val(txtUsers_ACC_T_VAT.Text) & ", [Note] = '" & SqlText(ACC_T_Users_Header2.Text) & "'", _
                     " Where [Number] = 9")
        Data_UpDate("ACC_T", "[Num] = " & Val(txtUsers_ACC_T_InvDigit.Text) & ", [Note] = '" & SqlText(ACC_T_Users_Header3.Text) & "'", _
                     " Where [Number] = 10")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Header4.Text) & "'", _
                     " Where [Number] = 11")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Footer0.Text) & "'", _
                     " Where [Number] = 12")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Footer1.Text) & "'", _
                     " Where [Number] = 13")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Footer2.Text) & "'", _
                     " Where [Number] = 14")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Footer3.Text) & "'", _
                     " Where [Number] = 15")
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(ACC_T_Users_Footer4.Text) & "'", _
                     " Where [Number] = 16")
        ' Row 19 keeps a fifteenth name/code pair in Note and NumDoc, since the Constants update
        ' only has columns up to Name14/Code14.
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(Name15.Text) & "', [NumDoc] = '" & SqlText(Code15.Text) & "'", _
                     " Where [Number] = 19")
        ' Row 20 keeps the two sender text boxes in Note and NumDoc.
        Data_UpDate("ACC_T", "[Note] = '" & SqlText(txtUsers_ACC_T_FromPassword.Text) & "', [NumDoc] = '" & SqlText(txtUsers_ACC_T_FromEmail.Text) & "'", _
                                " Where [Number] = 20")
        ' Row 21 stores the destination address in Note and, in NumDoc, the literal 'Outlook' when
        ' Option1 is checked, otherwise 'GMail'.
        If Option1.Checked = True Then
            Data_UpDate("ACC_T", "[Note] = '" & SqlText(txtUsers_ACC_T_ToEmail.Text) & "', [NumDoc] = 'Outlook'", _
                         " Where [Number] = 21")
        Else
            Data_UpDate("ACC_T", "[Note] = '" & SqlText(txtUsers_ACC_T_ToEmail.Text) & "', [NumDoc] = 'GMail'", _
                         " Where [Number] = 21")
        End If
        ' Read_Constants runs after all writes, so the form's constants are reloaded from the
        ' values just saved.
        Close_Net()
        Read_Constants()

        ' Assigned after Read_Constants, so whatever that reload does, indexes 87, 93, 94, 95 and
        ' 99 end up matching the checkbox states just written to Emp_Users columns U87 to U99.
        Users_EmpChk(87) = Check87.Checked
        Users_EmpChk(93) = Check93.Checked
        Users_EmpChk(94) = Check94.Checked
        Users_EmpChk(95) = Check95.Checked
        Users_EmpChk(99) = Check99.Checked
    End Sub
End Class
