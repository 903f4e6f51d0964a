' Shows and edits one customer card stored as a row of ACC_B, for SQL Server, Access or MySQL.
' Loading runs through Fill_Card for the record in NumRec; saving runs through S_Save, which
' checks the input and uses Is_Older to reject a duplicate code before it writes the row. The
' navigation buttons step through record numbers cached in Id_Number and reload the card each
' time. Fill_Card, FillDataSetAndView, S_Save and Is_Older share the form-level fields DS, Mos,
' NumRec, Ok, LCode and LNoName, and S_Save and Is_Older report their outcome only through Ok.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Globalization.CultureInfo

Public Class FrmANE5
    ''' <summary>
    ''' Shared by Fill_Card and FillDataSetAndView, and cleared after each read so the next query
    ''' starts with an empty ACC_B table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Mos is the customer level shown in the title. NumRec is the ACC_B Number of the card, and 0
    ''' means a new card that has not been saved yet.
    ''' </summary>
    Dim Mos As Byte = 1, NumRec As Long = 0
    ''' <summary>
    ''' Ok carries the result of S_Save and Is_Older back to their callers. LNoName is the NoName
    ''' flag of the record as it was loaded.
    ''' </summary>
    Dim Ok As Boolean, LNoName As Boolean
    ''' <summary>
    ''' RMoney and SolM are never shown; SMoney_SelectedIndexChanged keeps their selection at the
    ''' same index as SMoney.
    ''' </summary>
    Dim RMoney As New ListBox
    Dim SolM As New ListBox
    ''' <summary>
    ''' Holds the record numbers used for navigation, in query order, and is never shown.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' LCode is the code of the record as last loaded or saved. S_Save uses it to find
    ''' sub-customers and to decide whether linked tables need the new code and name.
    ''' </summary>
    Dim LCode As String, SNoName As String
    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes, so ab'c becomes ab''c. On
    ''' MySQL, backslashes are doubled first.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' MR = True also clears the main-customer fields, selects the sub-customer option and resets
    ''' the currency and kind. With False, CodeR and NameR stay as they are, and a new card stays
    ''' under the same main customer.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            CodeR.Text = ""
            NameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
            SMoney.Text = Users_Money
            KindR.Text = "0"
        End If
        SCode.Text = ""
        SName.Text = ""
        Mos = 1
        Identity.Text = ""
        Fax.Text = ""
        FRased.Text = 0
        Note.Text = ""
        Nationality.Text = ""
        LCode = ""
        LNoName = False
        SRasedE.Text = ""
        Maden.Text = 0
        Daen.Text = 0
        Rased.Text = 0
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        ' A match fills every field from the row. With no match, the card is prepared as a new
        ' sub-customer of tCodeR.
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & NumRec, "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_B").Rows(0).Item("Mos").ToString()
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString()
            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString()
            ' Setting SCode.Text, and CodeR.Text below, fires SCode_TextChanged, which may
            ' overwrite the Mos and NameR values set here.
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString()
            LNoName = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString()
            If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString() = True Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If
            ' Keeps tCodeR at this record's main code, so a later new card under CmdNew starts
            ' under the same parent.
            tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString()
            NameR.Text = DS.Tables("ACC_B").Rows(0).Item("NameR").ToString()
            CodeR.Text = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString()
            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString()
            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString()
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString()
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString()
            FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString()
            SRasedE.Text = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString()
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString()
            Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString()
            Identity.Text = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString()
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString()
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString()
            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString()
            KindR.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString()
            Addr1.Text = DS.Tables("ACC_B").Rows(0).Item("Addr1").ToString()
            Addr2.Text = DS.Tables("ACC_B").Rows(0).Item("Addr2").ToString()
            Addr3.Text = DS.Tables("ACC_B").Rows(0).Item("Addr3").ToString()
            Addr4.Text = DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString()
            Addr5.Text = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString()
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString()
            Me.Text = "Customer Card - Level " & Mos & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString() & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString()), R_Date)
        Else
            CodeR.Text = tCodeR
            ' Mos was reset to 1 above, so a new card starts at level 2 before SCode_TextChanged
            ' recomputes it.
            Mos = Mos + 1
            ' Generates a fresh code for the new card from the parent code tCodeR.
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If
        DS.Clear()
        Majed()
    End Sub
    ''' <summary>
    ''' Sets which buttons are enabled and whether the balance fields are visible, from the user's
    ''' permissions. The statement button needs a saved record (NumRec &gt; 0).
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(1)
        CmdNew.Enabled = Users_CheckL(3)
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdMove.Enabled = False
        End If
        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRasedE.Visible = Users_CheckL(6)
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no ACC_B row uses SCode.Text, or when the first matching row is this
    ''' record. Example: a new card (NumRec 0) whose code already exists on record 12 gives Ok =
    ''' False.
    ''' </summary>
    Private Sub Is_Older()
        ' Any failing line is skipped, and Ok is then False.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & Sql_Text(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            If GDR.HasRows() = False Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & Sql_Text(SCode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            If AccessDR.HasRows() = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From ACC_B Where Code = '" & Sql_Text(SCode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            If MyDR.HasRows() = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If
        If Err.Number <> 0 Then Ok = False
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        Dim Nw As Boolean
        ' A blank code is generated from CodeR, or from tCodeR when no main customer is entered.
        If SCode.Text.Trim() = "" And CodeR.Text = "" Then SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_B") Else If SCode.Text.Trim() = "" And Not CodeR.Text = "" Then SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_B")
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Nw becomes True when no record has CodeR equal to the old code LCode, which means
            ' this customer has no sub-customers.
            GSQLCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & Sql_Text(LCode) & "'"
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            Nw = Not GDR.HasRows()
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & Sql_Text(LCode) & "'"
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            Nw = Not AccessDR.HasRows()
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where CodeR = '" & Sql_Text(LCode) & "'"
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            Nw = Not MyDR.HasRows()
            MyDR.Close()
        End If
        If SName.Text.Trim() = "" Then
            MsgBox("Type customer name !", vbExclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox("Type the currency name !", vbExclamation, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf Option2.Checked = True And CodeR.Text = "" Then
            MsgBox("You may not enter the sub-customer without the main-customer !", vbExclamation, STitle)
            NameR.Focus()
            Ok = False
        ElseIf Not CodeR.Text = "" And NameR.Text = "" Then
            MsgBox("Either the main customer does not exist, or is not appropriate for the current customer !", vbExclamation, STitle)
            CodeR.Focus()
            Ok = False
        ElseIf Option2.Checked = True And Not Nw And LNoName Then
            MsgBox("You can not edit the type of customer for the existence of the customers of a subsidiary !", vbExclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf Option1.Checked = True And Not LNoName And (Not Val(Maden.Text) = 0 Or Not Val(Daen.Text) = 0) Then
            MsgBox("You can not edit the type of customer for the existence of the movement of a calculation !", vbExclamation, STitle)
            SName.Focus()
            Ok = False
        Else
            ' Clears earlier skipped errors so Is_Older's error check and the later Err test only
            ' see failures from this point on.
            Err.Clear()
            Is_Older()
            If Ok = True Then
                ' A new card first gets an empty ACC_B row, and its Number becomes NumRec for the
                ' UPDATE below.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(19, "ACC_B")
                ' When a main customer that has sub-customers is saved, the children are
                ' re-pointed to its new code and name before its own row changes.
                If Option1.Checked = True And Not Nw And Not LCode = "" Then
                    Data_UpDate("ACC_B", "[NameR] = '" & Sql_Text(SName.Text) & "', [CodeR] = '" & Sql_Text(SCode.Text) & "'", " Where [CodeR] = '" & Sql_Text(LCode) & "'")
                End If
                ' SNoName gets a fixed label for the chosen option, and To_English gives the
                ' SNoNameE value.
                If Option1.Checked = True Then SNoName = "رئيسي"
                If Option2.Checked = True Then SNoName = "فرعي"
                ' Writes every card field into row NumRec. NoName holds Option1, and SRased is a
                ' fixed label when SRasedE is "Credit", otherwise To_Arabic of SRasedE.
                Data_UpDate("ACC_B", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text) & "', [CodeR] = '" & Sql_Text(CodeR.Text) & "', [NameR] = '" & Sql_Text(NameR.Text) & "', [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", [SNoName] = '" & Sql_Text(SNoName) & "', [SNoNameE] = '" & Sql_Text(To_English(SNoName)) & "', [Rased] = " & Val(Rased.Text) & ", [SRasedE] = '" & Sql_Text(SRasedE.Text) & "', [SRased] = '" & Sql_Text(If(SRasedE.Text = "Credit", "دائن", To_Arabic(SRasedE.Text))) & "', [FRased] = " & Val(FRased.Text) & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [RMoney] = '" & Sql_Text(RMoney.Text) & "', [Note] = '" & Sql_Text(Note.Text) & "', [Nationality] = '" & Sql_Text(Nationality.Text) & "', [Phone1] = '" & Sql_Text(Phone1.Text) & "', [Phone2] = '" & Sql_Text(Phone2.Text) & "', [Phone3] = '" & Sql_Text(Phone3.Text) & "', [Fax] = '" & Sql_Text(Fax.Text) & "', [KindR] = '" & Val(KindR.Text) & "', [Identity] = '" & Sql_Text(Identity.Text) & "', [Addr1] = '" & Sql_Text(Addr1.Text) & "', [Addr2] = '" & Sql_Text(Addr2.Text) & "', [Addr3] = '" & Sql_Text(Addr3.Text) & "', [Addr4] = '" & Sql_Text(Addr4.Text) & "', [Addr5] = '" & Sql_Text(Addr5.Text) & "', [Addr6] = '" & Sql_Text(Addr6.Text) & "', [SP] = " & Change_To_String(False) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                ' Is_Save(1) is set only when no error is pending after the update; otherwise Ok =
                ' False tells the caller that the save failed.
                If Err.Number = 0 Then
                    Is_Save(1) = True
                Else
                    Ok = False
                End If
                ' For a record that was already stored, copies the new code and name into rows of
                ' the linked tables that point to it through NCustomer and have a non-empty CCode.
                If Not LCode = "" Then
                    Data_UpDate("ACC_E", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("ACC_K", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Stock_F", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Stock_L", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Emp_A", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Emp_C", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                End If
                SCode.Focus()
                ' The saved code becomes the old code, so the next save looks up sub-customers
                ' under it.
                LCode = SCode.Text
                Majed()
            Else
                MsgBox("Job number entry already exists, will be changed automatically, save again !", vbExclamation, STitle)
                ' The replacement code is generated from CodeR, or from tCodeR when no main customer
                ' is entered, and the user must save again.
                SCode.Text = Read_SCode(If(CodeR.Text = "", tCodeR, CodeR.Text), "", "", "", True, "ACC_B")
                SCode.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Ok starts True, so the new card opens when no prompt appears or the user answers No. It
    ''' stays closed only when a chosen save fails.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' T_NumRec is reused here to hold the answer of the message box.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = vbCancel Then Return
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
        End If
        'شاشه جديد
        If Ok = True Then
            New_Edit(1) = True
            ' Keeps the current main customer so that Fill_Card(False) creates the new card under
            ' it.
            tCodeR = CodeR.Text
            NumRec = 0
            Fill_Card(False)
            SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim FrmStatement_Copy As New FrmAAE7
        ' tCode passes the current customer code to FrmAAE7. Users_Check(10) chooses between a
        ' modeless and a modal window.
        tCode = SCode.Text
        If Users_Check(10) = True Then FrmStatement_Copy.Show(Me) Else FrmStatement_Copy.ShowDialog(Me)
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' As in CmdNew_Click, the form closes unless the user cancels or a chosen save fails.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            T_NumRec = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = vbCancel Then Return
            Ok = True
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
            Cursor = Cursors.Default
            If Ok = True Then Close()
        Else
            Close()
        End If
    End Sub
    Private Sub FrmANE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut moves focus to its button and sends Enter to press it: Escape for Exit, F9
        ' for New, F10 for Save.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmANE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the currency lists first, so Fill_Card can select Users_Money and SMoney can keep
        ' RMoney and SolM aligned.
        Read_Money(SMoney, RMoney, SolM)
        Read_Text_Where(Addr1, "ACC_B", "Addr1", " Where Allow = 0")
        Read_Text_Where(Addr2, "ACC_B", "Addr2", " Where Allow = 0")
        Read_Text_Where(Addr3, "ACC_B", "Addr3", " Where Allow = 0")
        Read_Text_Where(Addr4, "ACC_B", "Addr4", " Where Allow = 0")
        Read_Text(Nationality, "ACC_B", "Nationality")
        ' T_NumRec holds the record number chosen before this form opened; 0 opens a new card.
        NumRec = T_NumRec
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
    End Sub
    ''' <summary>
    ''' Recomputes the main customer's name and the level from CodeR and SCode. Example: CodeR "101"
    ''' (a main record) and SCode "10105" give Code2 = "101", so NameR takes the main name and Mos =
    ''' main Mos + 1. SCode "1101" gives Code2 = "110", so NameR is cleared and Mos = 1.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeR.TextChanged, SCode.TextChanged, SName.TextChanged
        On Error Resume Next
        ' A local DataSet, so that reading the parent here never clears the form's DS while
        ' Fill_Card is using it.
        Dim DS As New DataSet
        If Not SCode.Text = "" And Not CodeR.Text = "" Then
            Read_To_DataSet("Select * From [ACC_B] Where [Code] = '" & Sql_Text(CodeR.Text) & "'", "ACC_B", DS)
            Dim Code2 As String = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If DS.Tables("ACC_B").Rows(0).Item("Code").ToString() = CodeR.Text And DS.Tables("ACC_B").Rows(0).Item("NoName").ToString() = True And Len(SCode.Text) > Len(CodeR.Text) And Code2 = CodeR.Text Then
                    NameR.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString()
                    Mos = Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString()) + 1
                    Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    NameR.Text = ""
                    Mos = 1
                    Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                NameR.Text = ""
                Mos = 1
                Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            NameR.Text = ""
            Mos = 1
            Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Assumes the three lists hold matching entries at the same index.
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, Identity.KeyDown, SMoney.KeyDown, SName.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Fax.KeyDown, CodeR.KeyDown, Nationality.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, KindR.KeyDown, Option1.KeyDown, Option2.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FRased.KeyPress
        ' Accepts only backspace (8), minus (45), point (46) and the digits 0–9.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Addr6.KeyPress, Note.KeyPress, Identity.KeyPress, SName.KeyPress, Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, Fax.KeyPress, Addr1.KeyPress, Addr2.KeyPress, Addr3.KeyPress, Addr4.KeyPress, Addr5.KeyPress, Nationality.KeyPress, CodeR.KeyPress, SCode.KeyPress
        ' Blocks typing an apostrophe; Sql_Text still doubles any quote that reaches a query.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub FRased_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FRased.TextChanged
        ' The balance is FRased + Maden − Daen, rounded to Users_Digits. Example: 100 + 50 − 200 =
        ' −50 gives Rased 50 and "Credit". A zero balance gives 0 and a blank side.
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRasedE.Text = "Debit"
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRasedE.Text = "Credit"
        Else
            Rased.Text = 0
            SRasedE.Text = ""
        End If
    End Sub
    'القفز
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim I As Integer, RecNo As Integer = 0
        If NumRec <> 0 Then
            Id_Number.Sorted = False
            If GSearch(2) = "" Then GSearch(2) = "SELECT Number FROM ACC_B Where Allow = 0 Order By Code"
            Read_To_DataSet(GSearch(2), "ACC_B", DS)
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("ACC_B").Rows(I).Item("Number").ToString())
                If NumRec = DS.Tables("ACC_B").Rows(I).Item("Number").ToString() Then RecNo = I
            Next I
            DS.Clear()
            Id_Number.SelectedIndex = RecNo
        Else
            ' A new unsaved card has no position in the list, so the navigation panel is hidden.
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' Shows a one-based position. Example: index 4 in a list of 10 shows "5  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0
        ShowPosition()
        ' The selected item text is the record number, and Fill_Card(True) reloads the card from
        ' it.
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Moves only when a previous item exists, so the first record stays in place.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Moves only when a next item exists, so the last record stays in place.
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
End Class
