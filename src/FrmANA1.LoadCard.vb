' Loads one account card from the ACC_A table into the form's controls, sets which commands and
' balance fields the current user may use or see, and checks whether an entered code is already
' taken. Fill_Card clears every field, reads the row whose Number equals NumRec, and either shows
' that row or prepares a new account under the parent code held in tCodeR. It then calls Majed to
' apply permissions. Is_Older is the code-uniqueness check and reports through the Ok flag.
' NumRec, Mos, LCode, LNoName, tCodeR and DS are held outside these methods.
Partial Public Class FrmANA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MR True also resets the parent and classification fields to defaults, taking money and sale
    ''' price from Users_Money and Users_SalePrice. With MR False those fields keep what they
    ''' showed, so a new account inherits them.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        'Fill Card
        On Error Resume Next
        If MR = True Then
            CodeR.Text = ""
            NameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
            NameKh.Text = "الميزانية"
            SMoney.Text = Users_Money
            Kind.Text = "بلا"
            TSale.Text = Users_SalePrice
        End If
        SRased.Text = ""
        Web.Text = "www."
        ' Mos starts at 1 here, so on the not-found branch it always ends as 2.
        Mos = 1
        SName.Text = ""
        TPay.Text = "على الحساب"
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Identity.Text = ""
        EMail.Text = ""
        Fax.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Note.Text = ""
        Nationality.Text = ""
        SCode.Text = ""
        LCode = ""
        Sol.Text = 0
        NoSol.Text = ""
        LNoName = False
        Maden.Text = 0
        Daen.Text = 0
        Bak.Text = 0
        Rased.Text = 0
        SDate.Value = Now.Date
        SP.Checked = False
        Discount.Text = 0
        ' NumRec is joined into the query text, so it must be numeric. A value of 0 or a number
        ' with no row takes the new-account branch.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & NumRec, "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_A").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            LNoName = DS.Tables("ACC_A").Rows(0).Item("NoName").ToString
            ' The stored flag is compared as text against True, so a value such as "True" checks
            ' Option1 and anything else checks Option2.
            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                Option1.Checked = True : Option2.Checked = False
            Else
                Option2.Checked = True : Option1.Checked = False
            End If
            ' tCodeR is not cleared afterwards, so the next new card opens under this same parent
            ' code.
            tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            NameR.Text = DS.Tables("ACC_A").Rows(0).Item("NameR").ToString
            CodeR.Text = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            Sol.Text = DS.Tables("ACC_A").Rows(0).Item("Sol").ToString
            NameKh.Text = DS.Tables("ACC_A").Rows(0).Item("NameKh").ToString
            SMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            Kind.Text = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString
            SDate.Value = DS.Tables("ACC_A").Rows(0).Item("Date").ToString
            SP.Checked = DS.Tables("ACC_A").Rows(0).Item("SP").ToString

            Maden.Text = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
            Bak.Text = DS.Tables("ACC_A").Rows(0).Item("Bak").ToString
            Rased.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString
            SRased.Text = DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_A").Rows(0).Item("Note").ToString
            Nationality.Text = DS.Tables("ACC_A").Rows(0).Item("Nationality").ToString
            Identity.Text = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
            Phone1.Text = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
            Fax.Text = DS.Tables("ACC_A").Rows(0).Item("Fax").ToString
            EMail.Text = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
            Web.Text = DS.Tables("ACC_A").Rows(0).Item("Web").ToString
            Addr1.Text = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_A").Rows(0).Item("Addr5").ToString
            Addr6.Text = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
            TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
            Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
            TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
            ' The title shows level, last user and LastDate formatted with R_Date. If LastDate
            ' won't convert, this line is skipped and the previous title stays.
            Me.Text = "بطاقة حساب - المستوى " & Mos & " / " & (DS.Tables("ACC_A").Rows(0).Item("UserName").ToString) & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' New account: the parent code comes from the last loaded card, and Read_SCode builds
            ' the new code from it and the current classification fields.
            CodeR.Text = tCodeR
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, NameKh.Text, SMoney.Text, Kind.Text, Option1.Checked, "ACC_A")
        End If
        ' Clears the shared dataset so the next Read_To_DataSet does not find these rows still
        ' present.
        DS.Clear()
        Majed()
    End Sub

    Private Sub Majed()
        CmdSave.Enabled = New_Edit(0)
        CmdNew.Enabled = Users_CheckL(3)
        ' Price and movement commands need a saved record, so a new card (NumRec 0) disables both
        ' whatever the user's rights.
        If NumRec > 0 Then
            CmdPrice.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
        End If
        ' All five balance fields depend on right 6, so they show or hide together.
        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRased.Visible = Users_CheckL(6)
        Bak.Visible = Users_CheckL(6)

        SP.Visible = Users_CheckL(7)
    End Sub

    ''' <summary>
    ''' Ok is True when no row has this code or the matching row is the current record. For example,
    ''' with NumRec 12, a code found at Number 12 gives True and one found at Number 15 gives False.
    ''' </summary>
    Private Sub Is_Older()
        ' On an error Ok is False. A DatabaseType other than 0, 1 or 2 leaves Ok at its previous
        ' value.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_A] Where [Code] = @Code"
            ' Parameters are cleared before and after use so the shared command never carries a
            ' stale @Code.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            ' Read moves to the first row, and only that row is compared with NumRec.
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed before the shared command is used again.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_A] Where [Code] = @Code"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Code", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same check as the other two branches, written without bracketed names.
            MySQLCmd.CommandText = "Select Number From ACC_A Where Code = @Code"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
        If Err.Number <> 0 Then Ok = False
    End Sub

End Class
