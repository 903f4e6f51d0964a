' Loads one ACC_A account row, chosen by NumRec, into the card's controls and sets which commands
' and fields the current user may use. Fill_Card resets every control to a default, reads the row
' through Read_To_DataSet into the shared DS, and then either copies each column into its control
' or, when no row exists, prepares a new card one level deeper with a code from Read_SCode. It
' then calls Majed. Is_Older looks up SCode.Text in ACC_A through the provider that DatabaseType
' names and reports in the shared Ok flag whether that code is free for NumRec.
Partial Public Class FrmANE1
    Inherits System.Windows.Forms.Form

    '-------------- Fill Card --------------
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' With On Error Resume Next, a failing statement is skipped and the control keeps its
        ' reset value; if the Date column cannot pass CDate, SDate stays at Now.Date and the
        ' remaining fields still load.
        On Error Resume Next
        ' MR True also resets the group code and name, the NoName options and the defaults from
        ' Users_Money and Users_SalePriceE; with MR False those controls keep what they already
        ' showed.
        If MR = True Then
            CodeR.Text = ""
            NameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
            NameKhE.Text = "Balance Sheet"
            SMoney.Text = Users_Money
            KindE.Text = "None"
            TSaleE.Text = Users_SalePriceE
        End If
        SRasedE.Text = ""
        Web.Text = "www."
        ' Mos starts at 1 and becomes the stored level when the row exists, or 2 for a card with
        ' no row, since the Else branch adds one.
        Mos = 1
        SName.Text = ""
        TPayE.Text = "Credit"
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
        ' When NumRec matches no row, the Else branch builds a fresh code instead of loading.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & NumRec, "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_A").Rows(0)("Mos").ToString()
            LCode = DS.Tables("ACC_A").Rows(0)("Code").ToString()
            SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString()
            ' LNoName and LCode hold the NoName flag and code as loaded, apart from the editable
            ' controls.
            LNoName = CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString())
            If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) = True Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If
            ' tCodeR keeps the loaded group code; for a card with no row it is copied into
            ' CodeR.Text, so the group comes from whatever tCodeR last held, even after MR True
            ' blanked the control.
            tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString()
            NameR.Text = DS.Tables("ACC_A").Rows(0)("NameR").ToString()
            CodeR.Text = DS.Tables("ACC_A").Rows(0)("CodeR").ToString()
            Sol.Text = DS.Tables("ACC_A").Rows(0)("Sol").ToString()
            NameKhE.Text = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString()
            SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString()
            KindE.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString()
            SDate.Value = CDate(DS.Tables("ACC_A").Rows(0)("Date").ToString())
            SP.Checked = CBool(DS.Tables("ACC_A").Rows(0)("SP").ToString())
            Maden.Text = DS.Tables("ACC_A").Rows(0)("Maden").ToString()
            Daen.Text = DS.Tables("ACC_A").Rows(0)("Daen").ToString()
            Bak.Text = DS.Tables("ACC_A").Rows(0)("Bak").ToString()
            Rased.Text = DS.Tables("ACC_A").Rows(0)("Rased").ToString()
            SRasedE.Text = DS.Tables("ACC_A").Rows(0)("SRasedE").ToString()
            Note.Text = DS.Tables("ACC_A").Rows(0)("Note").ToString()
            Nationality.Text = DS.Tables("ACC_A").Rows(0)("Nationality").ToString()
            Identity.Text = DS.Tables("ACC_A").Rows(0)("Identity").ToString()
            Phone1.Text = DS.Tables("ACC_A").Rows(0)("Phone1").ToString()
            Phone2.Text = DS.Tables("ACC_A").Rows(0)("Phone2").ToString()
            Phone3.Text = DS.Tables("ACC_A").Rows(0)("Phone3").ToString()
            Fax.Text = DS.Tables("ACC_A").Rows(0)("Fax").ToString()
            EMail.Text = DS.Tables("ACC_A").Rows(0)("EMail").ToString()
            Web.Text = DS.Tables("ACC_A").Rows(0)("Web").ToString()
            Addr1.Text = DS.Tables("ACC_A").Rows(0)("Addr1").ToString()
            Addr2.Text = DS.Tables("ACC_A").Rows(0)("Addr2").ToString()
            Addr3.Text = DS.Tables("ACC_A").Rows(0)("Addr3").ToString()
            Addr4.Text = DS.Tables("ACC_A").Rows(0)("Addr4").ToString()
            Addr5.Text = DS.Tables("ACC_A").Rows(0)("Addr5").ToString()
            Addr6.Text = DS.Tables("ACC_A").Rows(0)("Addr6").ToString()
            TSaleE.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString()
            Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString()
            TPayE.Text = DS.Tables("ACC_A").Rows(0)("TPayE").ToString()
            ' If LastDate fails CDate, this whole assignment is skipped and the title keeps its
            ' previous text.
            Me.Text = "Account Card - Level " & Mos & " / " & DS.Tables("ACC_A").Rows(0)("UserName").ToString() & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0)("LastDate").ToString()), R_Date)
        Else
            CodeR.Text = tCodeR
            Mos += 1
            ' Read_SCode receives the group code, NameKhE, money, KindE and the NoName option as
            ' they stand after the reset above, so with MR True it sees the Users_ defaults.
            SCode.Text = Read_SCode(tCodeR, NameKhE.Text, SMoney.Text, KindE.Text, Option1.Checked, "ACC_A")
        End If
        ' Clearing DS means no row of this account remains in the shared DataSet once the card is
        ' filled.
        DS.Clear()
        ' Majed runs after loading because its result depends on NumRec.
        Majed()
    End Sub

    '-------------- Majed Security --------------
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(0)
        CmdNew.Enabled = Users_CheckL(3)
        ' With NumRec zero or below, CmdPrice and CmdMove are disabled regardless of Users_CheckL.
        If NumRec > 0 Then
            CmdPrice.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
        End If
        ' A single check, Users_CheckL(6), shows or hides Maden, Daen, Rased, SRasedE and Bak
        ' together, while SP has its own check.
        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRasedE.Visible = Users_CheckL(6)
        Bak.Visible = Users_CheckL(6)
        SP.Visible = Users_CheckL(7)
    End Sub

    '-------------- Is Older ???
    Private Sub Is_Older()
        ' Ok ends True when no row has this code or the row found is NumRec, and False when
        ' another account holds it or the lookup fails. For any other DatabaseType, Ok is left
        ' unchanged.
        On Error Resume Next
        ' The three branches run the same lookup through each provider's shared command and
        ' reader; the MySQL text drops the bracket quoting.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_A] Where [Code] = @Code"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                ' Only the first row read is compared: with NumRec 12, a row numbered 12 sets Ok
                ' True and a row numbered 15 sets it False.
                If GDR("Number") = NumRec Then Ok = True
                If GDR("Number") <> NumRec Then Ok = False
            End If
            ' Closing the reader and clearing the parameters leaves the shared command ready for
            ' its next query.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_A] Where [Code] = @Code"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Code", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then Ok = True
                If AccessDR("Number") <> NumRec Then Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From ACC_A Where Code = @Code"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then Ok = True
                If MyDR("Number") <> NumRec Then Ok = False
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
        ' Under On Error Resume Next, a failure in any earlier step still reaches this line, where
        ' Err.Number overrides whatever Ok was set to.
        If Err.Number <> 0 Then Ok = False
    End Sub
End Class
