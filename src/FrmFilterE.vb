''' <summary>
''' Dialog that lets the user pick fields of the report identified by T_NumRec, give each an
''' operator and a value, and builds the shared SFilter string from the checked rows.
''' </summary>
Public Class FrmFilterE
    ''' <summary>
    ''' These four ListBoxes are never placed on the form. They act as parallel arrays holding one
    ''' item per List1 row in the same order, and their SelectedIndex is kept equal to List1's.
    ''' </summary>
    Dim Types_List As New ListBox
    Dim Value_List As New ListBox
    Dim Field_List As New ListBox
    Dim Equality_List As New ListBox
#Region "Read List 2"
    ''' <summary>
    ''' Chooses the value editor for the highlighted row from the report number and field name.
    ''' List2 offers fixed or database-read choices, Date1 is used for date fields, and Text1 for
    ''' everything else.
    ''' </summary>
    Private Sub Read_List2(ByVal i As Byte)
        ' Errors from the readers or from value conversion are skipped, and the next statement
        ' runs.
        On Error Resume Next
        ' Cleared on every call so choices from the previous field do not build up.
        List2.Items.Clear()
        ' The same field name can get different choices in different reports; NoInvE, for one,
        ' lists different document kinds per report.
        Select Case T_NumRec
            ' Reports 101 and 102 give list editors to SNoNameE, NameKhE, SrasedE, Money, KindE,
            ' TpayE, TsaleE and SSelect, and the date editor to LastDate and Date. Any other field
            ' name of these two reports ends in the Else branch and gets Text1.
            Case 101, 102
                ' Field_List.Text is the field name of the highlighted row, because
                ' List1_SelectedIndexChanged sets the hidden lists' SelectedIndex before calling
                ' here.
                If Field_List.Text = ("SNoNameE") Then
                    ' List2 items are plain words, and the chosen word is what Value_List stores.
                    ' The literal in OK_Button_Click still follows the List-table type. If that
                    ' type were N, Val would turn Main into 0, so a list field needs a text type
                    ' for its word to reach the filter.
                    List2.Items.Add("Main")
                    List2.Items.Add("Part")
                    ' List2, Text1 and Date1 share one position in GroupBox1, so every branch
                    ' shows exactly one of them.
                    Text1.Visible = False
                    Date1.Visible = False
                    ' List2 is shown only after the other two editors are hidden. Every list
                    ' branch below sets the three Visible flags in this same order and then
                    ' restores the row's stored value.
                    List2.Visible = True
                    ' Selects the item equal to the stored value. If none matches, nothing is
                    ' selected and Value_List keeps its value.
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NameKhE") Then
                    ' The four NameKhE choices exist only in this Case. In any other report a
                    ' field of that name falls through to the Text1 editor.
                    List2.Items.Add("Operating Account")
                    List2.Items.Add("Trading Account")
                    List2.Items.Add("Gains & Losses")
                    List2.Items.Add("Balance Sheet")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("SrasedE") Then
                    ' The same Debit and Credit pair is offered for Srased in reports 113, 114 and
                    ' 152, and for ACC_B.SrasedE in report 150. Each of those copies is a separate
                    ' literal.
                    List2.Items.Add("Debit")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Money") Then
                    ' DatabaseType 0, 1 and 2 choose GSQLCmd, AccessCmd and MySQLCmd. The MySQL
                    ' query leaves out the brackets around the table name.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The choices are the Money column of every ACC_Y row in table order, with
                        ' duplicates kept.
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        ' The readers GDR, AccessDR and MyDR are shared fields. Each query opens
                        ' one, reads it to the end and closes it before any later query in this
                        ' method runs. A second reader on the same connection could fail while the
                        ' first is still open.
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            ' The raw column value is added as the item. List2 shows its text
                            ' form, and List2_SelectedIndexChanged stores that text, not the
                            ' original object, in Value_List.
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        ' Close runs even when a read inside the loop raised an error, because On
                        ' Error Resume Next moves on to the next statement. A reader therefore
                        ' does not stay open past this branch.
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        ' The Access command reads the same ACC_Y table with the same bracketed
                        ' name as SQL Server. Only the command and reader objects differ.
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        ' MySQL gets the table name bare. Each MySQL query in this method is
                        ' written that way, while the other two dialects bracket it.
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    ' The editors are switched only after the query has filled List2, so the list
                    ' is already complete when it becomes visible.
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    ' Money choices come from the database. A stored value that is no longer in
                    ' ACC_Y selects nothing, but Value_List keeps it until another item is picked.
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("KindE") Then
                    ' KindE offers four fixed choices; only reports 101 and 102 match this field
                    ' name.
                    List2.Items.Add("None")
                    List2.Items.Add("Customers")
                    List2.Items.Add("Suppliers")
                    List2.Items.Add("Other Clients")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TpayE") Then
                    ' The Cash, Prepaid and Credit trio is repeated for TpayE in reports 107, 138,
                    ' 139 and 122.
                    List2.Items.Add("Cash")
                    List2.Items.Add("Prepaid")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TsaleE") Then
                    ' These seventeen price labels appear again, word for word and in this order,
                    ' for TsaleE in reports 107, 138, 139, 122 and 124. Changing a label here
                    ' changes only reports 101 and 102.
                    List2.Items.Add("Eat in Price")
                    List2.Items.Add("Takeaway Price")
                    List2.Items.Add("Delivery Price")
                    List2.Items.Add("Special Price 1")
                    List2.Items.Add("Special Price 2")
                    List2.Items.Add("Special Price 3")
                    List2.Items.Add("Last Price")
                    List2.Items.Add("Last Sale Price")
                    List2.Items.Add("Maximum Sale Price")
                    List2.Items.Add("Minimum Sale Price")
                    List2.Items.Add("Average Sale Price")
                    List2.Items.Add("Last Purchases Price")
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    ' Assigning Date1.Value raises Date1_ValueChanged only when the date actually
                    ' changes. When it does, the row's stored text is replaced by a Date object.
                    Date1.Visible = True
                    ' Converts the stored text to a date. If it does not parse, the picker keeps
                    ' its previous date and Value_List keeps the text.
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SSelect") Then
                    ' The blank item and X are the two states of the SSelect field.
                    List2.Items.Add("")
                    ' The blank item is selectable. Choosing it stores an empty string, which a
                    ' text-typed field turns into the literal ''.
                    List2.Items.Add("X")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    ' Text1 is the fallback editor for every field name this Case does not list.
                    ' Text1_KeyPress then limits the keys when the row's type is N.
                    Text1.Visible = True
                    ' Setting Text1 fires Text1_TextChanged, which writes the same value back to
                    ' Value_List.
                    Text1.Text = Value_List.Text
                End If
            ' Reports 103 and 135 share one branch list: SGroup, Mensure and Money come from
            ' tables, NoPecE, NoTKE and SSelect are fixed, and only LastDate uses the date picker.
            Case 103, 135
                ' Reports 103 and 135 read SGroup choices from the Name column of Stock_W and
                ' Mensure choices from the Ras column of ACC_Z.
                If Field_List.Text = ("SGroup") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' SGroup choices are the Name column of Stock_W, so picking one stores a
                        ' name. The filter then compares the SGroup field against that name as
                        ' text.
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_W]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Name"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_W]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Name"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_W"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Name"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Mensure") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Mensure reads the Ras column of ACC_Z. The column is read by name, so
                        ' renaming it breaks the list silently, because the error is skipped.
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Z]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Ras"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Z]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Ras"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Z"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Ras"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoPecE") Then
                    ' NoPecE offers Stock and Unstock. The same pair is repeated in report 116.
                    List2.Items.Add("Stock")
                    List2.Items.Add("Unstock")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoTKE") Then
                    ' The five NoTKE labels are the last five TsaleE labels, in the same order.
                    ' The same five are repeated for report 116.
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SSelect") Then
                    List2.Items.Add("")
                    List2.Items.Add("X")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    ' Loading a Date object through Text1 makes Text1_TextChanged store the text
                    ' form in its place. OK_Button_Click converts either form with CDate.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports 107, 138 and 139 use the date picker for DueDate as well as LastDate and
            ' Date. For report 107 alone, OK_Button_Click replaces the DueDate column with a
            ' computed date expression.
            Case 107, 138, 139
                ' Money uses the same ACC_Y lookup as the other reports; only the surrounding Case
                ' differs.
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Then
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Products Out")
                    List2.Items.Add("Returned Out")
                    List2.Items.Add("Products In")
                    List2.Items.Add("Secretariats Out")
                    List2.Items.Add("Secretariats In")
                    ' Within this Case, T_NumRec is 107, 138 or 139, each at least 38. POS Cash is
                    ' therefore the twelfth item in every report that reaches this branch.
                    If T_NumRec >= 38 Then
                        List2.Items.Add("POS Cash")
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TpayE") Then
                    List2.Items.Add("Cash")
                    List2.Items.Add("Prepaid")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TsaleE") Then
                    ' Same seventeen TsaleE labels as reports 101 and 102. A stored label must
                    ' match one of these exactly to appear selected.
                    List2.Items.Add("Eat in Price")
                    List2.Items.Add("Takeaway Price")
                    List2.Items.Add("Delivery Price")
                    List2.Items.Add("Special Price 1")
                    List2.Items.Add("Special Price 2")
                    List2.Items.Add("Special Price 3")
                    List2.Items.Add("Last Price")
                    List2.Items.Add("Last Sale Price")
                    List2.Items.Add("Maximum Sale Price")
                    List2.Items.Add("Minimum Sale Price")
                    List2.Items.Add("Average Sale Price")
                    List2.Items.Add("Last Purchases Price")
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Or Field_List.Text = ("DueDate") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    ' Any other field of reports 107, 138 and 139 uses Text1, including Balance.
                    ' OK_Button_Click computes Balance from SolNet and SolPay for report 107.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 109 has NoInvE with two voucher kinds, Money from ACC_Y, LastDate and Date on
            ' the picker, and SsendE.
            Case 109
                If Field_List.Text = ("NoInvE") Then
                    ' Only the two voucher kinds are offered here. A stored value naming any other
                    ' document kind will not appear selected.
                    List2.Items.Add("Receipt Voucher")
                    List2.Items.Add("Payment Voucher")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports 110 and 155 share this Case. Inside it, T_NumRec picks between two NoInvE
            ' lists, and Ccode has a list only for 155.
            Case 110, 155
                ' Money is matched first and applies to both 110 and 155.
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") And T_NumRec = 110 Then
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Quote")
                    List2.Items.Add("Purchase Order")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") And T_NumRec = 155 Then
                    List2.Items.Add("Purchase Invoice")
                    List2.Items.Add("Purchase Return")
                    List2.Items.Add("Expenses Invoice")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Ccode") And T_NumRec = 155 Then
                    List2.Items.Add("")
                    List2.Items.Add(" Cheques")
                    List2.Items.Add("Cash")
                    List2.Items.Add("Bank")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 112 has Money, a three-item NoInvE, LastDate and Date; every other field is
            ' text.
            Case 112
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Then
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Expenses")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports 113 and 114 match the plain names Srased, NoInv and Date rather than the
            ' E-suffixed ones. A field named SrasedE or NoInvE in these reports gets Text1.
            Case 113, 114
                ' The field is matched as Rmoney, but the choices come from the RMoney column of
                ' ACC_Y.
                If Field_List.Text = ("Rmoney") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("RMoney"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("RMoney"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("RMoney"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Srased") Then
                    List2.Items.Add("Debit")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInv") Then
                    List2.Items.Add("Journal Voucher")
                    List2.Items.Add("Cash Voucher")
                    List2.Items.Add("Receipt Voucher")
                    List2.Items.Add("Payment Voucher")
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Expenses")
                    List2.Items.Add("Products Out")
                    List2.Items.Add("Returned Out")
                    List2.Items.Add("Products In")
                    List2.Items.Add("Secretariats Out")
                    List2.Items.Add("Secretariats In")
                    List2.Items.Add("POS Cash")
                    List2.Items.Add("Opening Inventory")
                    List2.Items.Add("Credit Wages")
                    List2.Items.Add("Pay Wages")
                    List2.Items.Add("Advances")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 115 mixes prefixed and plain names: E_Rmoney and E_Date carry the prefix,
            ' while NoInvE and SsendE do not.
            Case 115
                ' Report 115 uses E_-prefixed field names, so its money and date fields are
                ' matched as E_Rmoney and E_Date.
                If Field_List.Text = ("E_Rmoney") Then
                    ' E_Rmoney reads the RMoney column of ACC_Y, the same column used for Rmoney
                    ' in reports 113, 114, 117, 126 to 131, 148, 149 and 152.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("RMoney"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("RMoney"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("RMoney"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Then
                    List2.Items.Add("Journal Voucher")
                    List2.Items.Add("Cash Voucher")
                    List2.Items.Add("Receipt Voucher")
                    List2.Items.Add("Payment Voucher")
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Expenses")
                    List2.Items.Add("Products Out")
                    List2.Items.Add("Returned Out")
                    List2.Items.Add("Products In")
                    List2.Items.Add("Secretariats Out")
                    List2.Items.Add("Secretariats In")
                    List2.Items.Add("POS Cash")
                    List2.Items.Add("Opening Inventory")
                    List2.Items.Add("Credit Wages")
                    List2.Items.Add("Pay Wages")
                    List2.Items.Add("Advances")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("E_Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    ' The Smaden and Sdaen fields of report 115 are edited here as text.
                    ' OK_Button_Click swaps their column names for Code-dependent expressions.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 116 repeats the branches of reports 103 and 135 and adds Stock, which reads
            ' from Stock_V.
            Case 116
                ' SGroup reads Stock_W names here, as in reports 103 and 135.
                If Field_List.Text = ("SGroup") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_W]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Name"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_W]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Name"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_W"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Name"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Stock") Then
                    ' Report 116 also offers Stock choices from the Name column of Stock_V.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_V]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Name"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_V]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Name"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_V"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Name"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoPecE") Then
                    List2.Items.Add("Stock")
                    List2.Items.Add("Unstock")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoTKE") Then
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SSelect") Then
                    List2.Items.Add("")
                    List2.Items.Add("X")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports 117, 148 and 149 have only two list fields, Rmoney and NoName. Everything
            ' else, dates included, is typed into Text1.
            Case 117, 148, 149
                If Field_List.Text = ("Rmoney") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("RMoney"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("RMoney"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("RMoney"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoName") Then
                    List2.Items.Add("True")
                    List2.Items.Add("False")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 118 has a four-item NoInvE, SsendE and two date names.
            Case 118
                If Field_List.Text = ("NoInvE") Then
                    ' These four kinds are specific to report 118. Reports 126 to 131 list three
                    ' of them, Collection Of Items, Dismantling Items and Correction Items,
                    ' alongside other kinds.
                    List2.Items.Add("Collection Of Items")
                    List2.Items.Add("Dismantling Items")
                    List2.Items.Add("Correction Items")
                    List2.Items.Add("Produce Sample")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 120 has no database lookups. Only SsendE gets a list, two names get the
            ' picker, and the rest are text.
            Case 120
                If Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 122 has Money, a two-item NoInvE, TpayE, TsaleE and two date names.
            Case 122
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Then
                    ' Quote and Purchase Order are the last two kinds of report 110's NoInvE list
                    ' and the only two offered here.
                    List2.Items.Add("Quote")
                    List2.Items.Add("Purchase Order")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TpayE") Then
                    ' TpayE trio for report 122.
                    List2.Items.Add("Cash")
                    List2.Items.Add("Prepaid")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TsaleE") Then
                    ' Same seventeen TsaleE labels again.
                    List2.Items.Add("Eat in Price")
                    List2.Items.Add("Takeaway Price")
                    List2.Items.Add("Delivery Price")
                    List2.Items.Add("Special Price 1")
                    List2.Items.Add("Special Price 2")
                    List2.Items.Add("Special Price 3")
                    List2.Items.Add("Last Price")
                    List2.Items.Add("Last Sale Price")
                    List2.Items.Add("Maximum Sale Price")
                    List2.Items.Add("Minimum Sale Price")
                    List2.Items.Add("Average Sale Price")
                    List2.Items.Add("Last Purchases Price")
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 124 offers Money, TsaleE, SsendE and two date names. Its Scredit and Sdebit
            ' fields are not listed, so they use Text1, and OK_Button_Click turns them into
            ' computed differences.
            Case 124
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("TsaleE") Then
                    ' Same seventeen TsaleE labels for report 124.
                    List2.Items.Add("Eat in Price")
                    List2.Items.Add("Takeaway Price")
                    List2.Items.Add("Delivery Price")
                    List2.Items.Add("Special Price 1")
                    List2.Items.Add("Special Price 2")
                    List2.Items.Add("Special Price 3")
                    List2.Items.Add("Last Price")
                    List2.Items.Add("Last Sale Price")
                    List2.Items.Add("Maximum Sale Price")
                    List2.Items.Add("Minimum Sale Price")
                    List2.Items.Add("Average Sale Price")
                    List2.Items.Add("Last Purchases Price")
                    List2.Items.Add("Last Cost Price")
                    List2.Items.Add("Maximum Cost Price")
                    List2.Items.Add("Average Cost")
                    List2.Items.Add("Minimum Cost Price")
                    List2.Items.Add("Fixed Cost Price")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports 126 to 131 accept both the E-suffixed and plain names for NoInv and Ssend.
            Case 126, 127, 128, 129, 130, 131
                ' Rmoney again reads the RMoney column, not Money, for reports 126 to 131.
                If Field_List.Text = ("Rmoney") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("RMoney"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("RMoney"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("RMoney"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Or Field_List.Text = ("NoInv") Then
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Products Out")
                    List2.Items.Add("Returned Out")
                    List2.Items.Add("Products In")
                    List2.Items.Add("Secretariats Out")
                    List2.Items.Add("Secretariats In")
                    List2.Items.Add("POS Cash")
                    List2.Items.Add("Opening Inventory")
                    List2.Items.Add("Collection Of Items")
                    List2.Items.Add("Dismantling Items")
                    List2.Items.Add("Correction Items")
                    List2.Items.Add("Transfers Of Items")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Or Field_List.Text = ("Ssend") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Gather") Then
                    List2.Items.Add("True")
                    List2.Items.Add("False")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    ' Fields such as SQtyIn or STVAT in reports 127 and 128 are typed here.
                    ' OK_Button_Click wraps their columns in Sum.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 145 has Money, a five-item NoInvE, SsendE and two date names.
            Case 145
                If Field_List.Text = ("Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInvE") Then
                    ' These five kinds exist only for report 145.
                    List2.Items.Add("Payment")
                    List2.Items.Add("Endorsement")
                    List2.Items.Add("Re-Endorsement")
                    List2.Items.Add("Returned")
                    List2.Items.Add("Conciliation")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("SsendE") Then
                    List2.Items.Add("Confirm")
                    List2.Items.Add("Draft")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            Case 150
                ' Report 150 field names include their table prefix, and matching here must use
                ' the full prefixed name.
                If Field_List.Text = ("ACC_B.SrasedE") Then
                    List2.Items.Add("Debit")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("ACC_B.Money") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("Money"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("Money"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("Money"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Employee.LastDate") Or Field_List.Text = ("Employee.JoiningDate") Or Field_List.Text = ("Employee.LeavingDate") Or _
                       Field_List.Text = ("Employee.PassportIssueDate") Or Field_List.Text = ("Employee.PassportExpiryDate") Or Field_List.Text = ("Employee.IDIssueDate") Or _
                       Field_List.Text = ("Employee.IDExpiryDate") Or Field_List.Text = ("Employee.ResidentIssueDate") Or Field_List.Text = ("Employee.ResidentExpiryDate") Then
                    ' All nine Employee date fields share the picker.
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                ElseIf Field_List.Text = ("ACC_B.Sselect") Then
                    List2.Items.Add("")
                    List2.Items.Add("X")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                Else
                    ' Other report 150 fields go to Text1. OK_Button_Click appends their prefixed
                    ' names without brackets.
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 151 has no list fields. Only the two date names use the picker.
            Case 151
                If Field_List.Text = ("LastDate") Or Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Report 152 uses the same plain names as reports 113 and 114: Rmoney, Srased, NoInv
            ' and Date.
            Case 152
                If Field_List.Text = ("Rmoney") Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR)
                            List2.Items.Add(GDR.Item("RMoney"))
                        Loop
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]"
                        AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR)
                            List2.Items.Add(AccessDR.Item("RMoney"))
                        Loop
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y"
                        MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR)
                            List2.Items.Add(MyDR.Item("RMoney"))
                        Loop
                        MyDR.Close()
                    End If
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Srased") Then
                    List2.Items.Add("Debit")
                    List2.Items.Add("Credit")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("NoInv") Then
                    List2.Items.Add("Credit Wages")
                    List2.Items.Add("Pay Wages")
                    List2.Items.Add("Advances")
                    List2.Items.Add("Journal Voucher")
                    List2.Items.Add("Cash Voucher")
                    List2.Items.Add("Receipt Voucher")
                    List2.Items.Add("Payment Voucher")
                    List2.Items.Add("Sales")
                    List2.Items.Add("Returned Sales")
                    List2.Items.Add("Cash Sales")
                    List2.Items.Add("Returned Cash Sales")
                    List2.Items.Add("Purchases")
                    List2.Items.Add("Returned Purchases")
                    List2.Items.Add("Expenses")
                    List2.Items.Add("Products Out")
                    List2.Items.Add("Returned Out")
                    List2.Items.Add("Products In")
                    List2.Items.Add("Secretariats Out")
                    List2.Items.Add("Secretariats In")
                    List2.Items.Add("POS Cash")
                    List2.Items.Add("Opening Inventory")
                    Text1.Visible = False
                    Date1.Visible = False
                    List2.Visible = True
                    List2.Text = Value_List.Text
                ElseIf Field_List.Text = ("Date") Then
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' The date names here are bare. Report 150 matches the same names with an Employee.
            ' prefix.
            Case 153, 154
                ' Reports 153 and 154 list only the date fields by name; every other field is
                ' typed as text.
                If Field_List.Text = ("JoiningDate") Or Field_List.Text = ("LeavingDate") Or Field_List.Text = ("PassportIssueDate") Or Field_List.Text = ("PassportExpiryDate") Or _
                   Field_List.Text = ("ResidentIssueDate") Or Field_List.Text = ("ResidentExpiryDate") Or Field_List.Text = ("IDIssueDate") Or Field_List.Text = ("IDExpiryDate") Then
                    ' All eight date names share the picker.
                    List2.Visible = False
                    Text1.Visible = False
                    Date1.Visible = True
                    Date1.Value = Value_List.Text
                Else
                    List2.Visible = False
                    Date1.Visible = False
                    Text1.Visible = True
                    Text1.Text = Value_List.Text
                End If
            ' Reports not listed above always edit the value as free text.
            Case Else
                ' With no Case for the report, every field, whatever its type, goes to Text1.
                List2.Visible = False
                Date1.Visible = False
                Text1.Visible = True
                Text1.Text = Value_List.Text
        End Select
    End Sub
#End Region

#Region "Frm Filter Load"
    ''' <summary>
    ''' Rebuilds all rows for report T_NumRec every time the dialog loads, so values and operators
    ''' from an earlier showing are not kept.
    ''' </summary>
    Private Sub FrmFilterE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are skipped one statement at a time. A failed query leaves the dialog open with
        ' whatever rows were added before the failure.
        On Error Resume Next
        ' Emptying List1 first sets its index to -1.
        List1.Items.Clear()
        ' Clearing Text1 raises Text1_TextChanged. List1 is already empty, so that handler's write
        ' at index -1 fails and is skipped.
        Text1.Clear()
        ' PassGo stays False until Apply runs, so closing the window any other way leaves it
        ' False.
        PassGo = False
        ' The hidden lists are cleared together with List1 so that row indexes stay aligned across
        ' all five.
        Field_List.Items.Clear()
        ' Types_List, Value_List and Equality_List are emptied with Field_List before any row is
        ' added.
        Types_List.Items.Clear()
        Value_List.Items.Clear()
        Equality_List.Items.Clear()
        ' The three dialect branches read the same List table and build identical rows; only the
        ' command, reader and bracket style differ.
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' T_NumRec is a number and goes into the query unquoted. Serial_Number fixes the row
            ' order, and every list relies on that order.
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            ' The reader stays open only for this loop and is closed before List1.SelectedIndex is
            ' set, because Read_List2 may run its own query.
            GDR = GSQLCmd.ExecuteReader
            Do While Read_Row(GDR)
                ' The caption is what the user sees. Field_Name is what goes into the SQL, and
                ' rows start unchecked.
                List1.Items.Add(GDR.Item("Field_Caption1"), False)
                ' Field_Name feeds both Read_List2's name matching and the column name
                ' OK_Button_Click writes into SFilter.
                Field_List.Items.Add(GDR.Item("Field_Name"))
                ' The type codes used elsewhere are N, S, D and B. Any other code gets no default
                ' value and only the = and <> operators.
                Types_List.Items.Add(GDR.Item("Field_Type"))
                ' Default value by type: N gets "0", B gets "True", D gets today's date, and any
                ' other type gets an empty string.
                If GDR.Item("Field_Type") = "N" Then
                    ' A numeric row starts at 0 text. If checked without editing, it yields the
                    ' condition = 0.
                    Value_List.Items.Add("0")
                ElseIf GDR.Item("Field_Type") = "B" Then
                    ' Boolean rows start as the word True, which CBool converts in
                    ' OK_Button_Click.
                    Value_List.Items.Add("True")
                ElseIf GDR.Item("Field_Type") = "D" Then
                    ' Now.Date stores a Date object at midnight, not text. The hidden list shows
                    ' its text form, and CDate reads it back in OK_Button_Click.
                    Value_List.Items.Add(Now.Date)
                Else
                    ' Text rows and unknown types start empty. If checked unedited, a text field
                    ' yields = ''.
                    Value_List.Items.Add("")
                End If
                ' Every row starts with the equality operator, whose label is the first one
                ' ComboBox1 offers.
                Equality_List.Items.Add("equality =")
            Loop
            ' Close runs after the last row, or after a skipped error inside the loop.
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access gets the same bracketed query as SQL Server.
            AccessCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]"
            AccessDR = AccessCmd.ExecuteReader
            Do While Read_Row(AccessDR)
                List1.Items.Add(AccessDR.Item("Field_Caption1"), False)
                Field_List.Items.Add(AccessDR.Item("Field_Name"))
                Types_List.Items.Add(AccessDR.Item("Field_Type"))
                If AccessDR.Item("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf AccessDR.Item("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf AccessDR.Item("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                Equality_List.Items.Add("equality =")
            Loop
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL query drops all brackets, while the rest of the row-building code is the
            ' same.
            MySQLCmd.CommandText = "SELECT * FROM List Where Table_Number = " & T_NumRec & " Order By Serial_Number"
            MyDR = MySQLCmd.ExecuteReader
            Do While Read_Row(MyDR)
                List1.Items.Add(MyDR.Item("Field_Caption1"), False)
                Field_List.Items.Add(MyDR.Item("Field_Name"))
                Types_List.Items.Add(MyDR.Item("Field_Type"))
                If MyDR.Item("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf MyDR.Item("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf MyDR.Item("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                Equality_List.Items.Add("equality =")
            Loop
            ' MySQL reader closed before the first row is selected.
            MyDR.Close()
        End If
        ' Setting the index fires List1_SelectedIndexChanged, which loads the operators and the
        ' editor for the first row. With no rows this assignment fails, and On Error Resume Next
        ' carries on with empty lists.
        List1.SelectedIndex = 0
        ' ComboBox1 is a DropDownList, so Text only takes effect when it matches an item. The
        ' designer's items are replaced by the labels that OK_Button_Click matches.
        ComboBox1.Text = "equality ="
    End Sub
#End Region
    
#Region "List1 SelectedIndex Changed List2 and Filters"
    ''' <summary>
    ''' Points the shared operator box and value editors at the newly highlighted row.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' With no rows, List1.SelectedIndex is -1. The Types_List lookups below then fail, and
        ' each failure is skipped.
        On Error Resume Next
        ' The hidden lists are moved first because ComboBox1.Text and Read_List2 below read their
        ' Text.
        Types_List.SelectedIndex = List1.SelectedIndex
        ' Field_List must point at the new row before Read_List2, because every Case there tests
        ' Field_List.Text.
        Field_List.SelectedIndex = List1.SelectedIndex
        Value_List.SelectedIndex = List1.SelectedIndex
        ' Equality_List is moved before ComboBox1 is rebuilt, so the saved label can be read back
        ' after the rebuild.
        Equality_List.SelectedIndex = List1.SelectedIndex
        ' The operator list is rebuilt for each row. N and S types get the ordering operators,
        ' only S gets Like, and D, B and any other type get only = and <>.
        ComboBox1.Items.Clear()
        ' Every type gets = and <>. Clearing the items first drops any operators from the previous
        ' row's type.
        ComboBox1.Items.Add("equality =")
        ComboBox1.Items.Add("not equality <>")
        ' A text field gets the ordering operators too. The database then compares strings, so
        ' '10' sorts before '9'.
        If Types_List.Items(List1.SelectedIndex) = ("N") Or Types_List.Items(List1.SelectedIndex) = ("S") Then
            ' The ordering labels are matched word for word in OK_Button_Click's Select Case.
            ComboBox1.Items.Add("bigger than >")
            ComboBox1.Items.Add("smaller than <")
            ComboBox1.Items.Add("bigger than or equality >=")
            ComboBox1.Items.Add("smaller than or equality <=")
        End If
        If Types_List.Items(List1.SelectedIndex) = ("S") Then
            ' Like is the only label that makes OK_Button_Click add % around the value.
            ComboBox1.Items.Add("Like")
        End If
        ' Restores the row's saved operator. This fires ComboBox1_SelectedIndexChanged, which
        ' writes the same label back.
        ComboBox1.Text = Equality_List.Text
        ' The row index passed here is not what Read_List2 reads; it works from the hidden lists
        ' moved above.
        Read_List2(List1.SelectedIndex)
    End Sub
#End Region

    ''' <summary>
    ''' List2, Date1 and Text1 are shared by all rows, so each handler writes into Value_List at the
    ''' highlighted row. List2 stores the item's display text.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged
        ' Errors are skipped, such as the index -1 write that happens while List1 is empty.
        On Error Resume Next
        ' List2.Text is the selected item's display text, so database values are stored as their
        ' string form.
        Value_List.Items(List1.SelectedIndex()) = List2.Text
    End Sub

    ''' <summary>
    ''' Stores a Date object rather than text; OK_Button_Click passes it through CDate either way.
    ''' </summary>
    Private Sub Date1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        ' Errors here, such as writing at index -1 while List1 is empty, are skipped.
        On Error Resume Next
        ' The Date object replaces whatever text the row held. Its text form is what Read_List2
        ' later reads through Value_List.Text.
        Value_List.Items(List1.SelectedIndex()) = Date1.Value
    End Sub

    ''' <summary>
    ''' Also fires when Read_List2 loads a row's value into Text1, writing the same text back.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        ' Errors from writing at index -1 during Load are skipped.
        On Error Resume Next
        ' Each keystroke rewrites the row's stored value, so the last text in Text1 is what
        ' OK_Button_Click reads.
        Value_List.Items(List1.SelectedIndex()) = Text1.Text
    End Sub

    ''' <summary>
    ''' Stores the label text, which OK_Button_Click later matches word for word.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Errors are skipped when no row is highlighted.
        On Error Resume Next
        ' ComboBox1.Text is the label, not the SQL operator. The operator is chosen from the label
        ' only when the filter is built.
        Equality_List.Items(List1.SelectedIndex()) = ComboBox1.Text
    End Sub

#Region "Ok previw SFilter"
    ''' <summary>
    ''' Builds SFilter by walking the rows in List1 order. For each checked row it appends " And", a
    ''' column expression chosen by report, dialect and field name, an operator and a value literal.
    ''' It then runs the MySQL rewrite and closes the form. Unlike the other handlers it has no On
    ''' Error statement, so a CDate or CBool failure raises an exception before the form closes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim I As Integer
        ' D holds the value literal for the current row and is rebuilt on every pass before use.
        Dim D As String = ""
        ' SFilter is reset only when Apply is pressed. Cancel leaves the previous filter in place,
        ' and PassGo stays False as set in Load.
        SFilter = ""
        ' PassGo is set before the loop, so it is already True if building the filter raises an
        ' exception.
        PassGo = True
        ' Only checked rows produce a condition, and each one starts with " And". The result is
        ' therefore either empty or begins with And, and it needs a preceding condition to attach
        ' to.
        For I = 0 To List1.Items.Count - 1
            ' A checked row and the highlighted row differ. Highlighting only chooses which row
            ' the editors change; checking decides what goes into the filter.
            If List1.GetItemChecked(I) Then
                ' Report-specific expressions are tested before the two generic forms at the end.
                ' The first matching branch decides the column, so a new special case must come
                ' before them.
                If T_NumRec = 124 And Field_List.Items(I) = "Scredit" Then
                    ' Some fields are not stored columns, so a computed expression stands in for
                    ' the column name. The comparison and value are appended to it below like any
                    ' other field.
                    SFilter = SFilter & " And ([SolPay] - [SolD])"
                ElseIf T_NumRec = 124 And Field_List.Items(I) = "Sdebit" Then
                    ' Sdebit here and Balance for report 107 are SolNet minus SolPay. SolNet 500
                    ' with SolPay 200 gives 300, and Scredit (SolPay - SolD) is the other side.
                    SFilter = SFilter & " And ([SolNet] - [SolPay])"
                ElseIf T_NumRec = 107 And Field_List.Items(I) = "Balance" Then
                    ' Same expression as Sdebit in report 124.
                    SFilter = SFilter & " And ([SolNet] - [SolPay])"
                ElseIf T_NumRec = 107 And Field_List.Items(I) = "DueDate" Then
                    ' The due date is Date plus PayTime days, written in each dialect's own date
                    ' function. Date with PayTime 30 compares as the day 30 days later.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' SQL Server DateAdd takes the datepart keyword Day, the amount, then the
                        ' date.
                        SFilter = SFilter & " And DateAdd(Day, [PayTime], [Date])"
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        ' Access DateAdd takes the interval as the string 'd'.
                        SFilter = SFilter & " And DateAdd('d', [PayTime], [Date])"
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        ' MySQL Date_Add takes the date first and the interval second. The
                        ' brackets here are left for Replace_MySql.
                        SFilter = SFilter & " And Date_Add([Date], INTERVAL + [PayTime] DAY)"
                    End If
                ElseIf (T_NumRec = 115 And DatabaseType = DatabaseTypes.Access) And Field_List.Items(I) = "Smaden" Then
                    ' For report 115, Smaden reads E_Daen and Sdaen reads E_Maden, and both take 0
                    ' unless Code is 1 or 2. The Access IIf forms and the CASE forms must keep the
                    ' same pairing.
                    SFilter = SFilter & " And IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0)"
                ElseIf (T_NumRec = 115 And DatabaseType = DatabaseTypes.Access) And Field_List.Items(I) = "Sdaen" Then
                    ' Sdaen takes E_Maden when Code is 1 or 2, and 0 otherwise.
                    SFilter = SFilter & " And IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0)"
                ElseIf (T_NumRec = 115 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql)) And Field_List.Items(I) = "Smaden" Then
                    ' The CASE lists 1 and 2 separately with the same result, matching the Or test
                    ' in the Access form. A Code of 3 gives 0.
                    SFilter = SFilter & " And CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END"
                ElseIf (T_NumRec = 115 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql)) And Field_List.Items(I) = "Sdaen" Then
                    ' Same Code pairing for Sdaen in CASE form.
                    SFilter = SFilter & " And CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END"
                ElseIf (T_NumRec = 127 Or T_NumRec = 128) And Field_List.Items(I) = "SQtyIn" Then
                    ' These conditions compare aggregates, so the filter only fits where SQL
                    ' allows Sum or Count, such as the HAVING clause of a grouped query. A WHERE
                    ' clause cannot hold them.
                    SFilter = SFilter & " And Sum([QtyIn])"
                ElseIf (T_NumRec = 127 Or T_NumRec = 128) And Field_List.Items(I) = "SQtyOut" Then
                    ' Total outward quantity per group.
                    SFilter = SFilter & " And Sum([QtyOut])"
                ElseIf (T_NumRec = 127 Or T_NumRec = 128) And Field_List.Items(I) = "STVAT" Then
                    ' Total of TVAT per group.
                    SFilter = SFilter & " And Sum([TVAT])"
                ElseIf (T_NumRec = 127 Or T_NumRec = 128) And Field_List.Items(I) = "SGG_Total" Then
                    ' Total of GG_Total per group.
                    SFilter = SFilter & " And Sum([GG_Total])"
                ElseIf (T_NumRec = 127 Or T_NumRec = 128) And Field_List.Items(I) = "SG_SolRet" Then
                    ' For reports 127 and 128, SG_SolRet sums G_SolRet without SolM. Reports 132,
                    ' 133, 134 and 140 scale the same total.
                    SFilter = SFilter & " And Sum([G_SolRet])"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And Field_List.Items(I) = "QtyNow" Then
                    ' QtyNow is the net quantity across all rows. Rows (QtyIn 10, QtyOut 0) and
                    ' (0, 4) give 6, so "bigger than > 0" keeps items still in hand.
                    SFilter = SFilter & " And Sum([QtyIn] - [QtyOut])"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And Field_List.Items(I) = "SG_SolRet" Then
                    ' Users_Check(33) chooses between multiplying and dividing by SolM. Every SolM
                    ' term for reports 132, 133, 134, 140, 136 and 137 reads the same switch, so
                    ' the filtered value is on the same scale as the listed one. In the divide
                    ' form, a zero SolM in any summed row raises a division-by-zero error on SQL
                    ' Server.
                    If Users_Check(33) = True Then
                        ' SolM 2 with G_SolRet 5 contributes 10 in this form and 2.5 in the divide
                        ' form.
                        SFilter = SFilter & " And Sum([G_SolRet] * [SolM])"
                    Else
                        SFilter = SFilter & " And Sum([G_SolRet] / [SolM])"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "Fqty" Then
                    ' Each of these fields has an Access branch written with IIf and a SQL
                    ' Server/MySQL branch written with CASE WHEN. Both must change together or the
                    ' two dialects filter on different numbers.
                    SFilter = SFilter & " And Sum(IIf ([NoInv] = 'أول المدة', [QtyIn], 0))"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SQtyIn" Then
                    ' SQtyIn takes QtyIn only from rows whose QtyOut is 0, and SQtyOut takes
                    ' QtyOut only where QtyIn is 0. A row with both non-zero lands in neither.
                    ' Rows (QtyIn 10, QtyOut 0) and (0, 4) give SQtyIn 10 and SQtyOut 4.
                    SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [QtyIn], 0))"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SQtyOut" Then
                    ' Outward quantity from rows that are not the quoted NoInv kind and have QtyIn
                    ' of 0.
                    SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0))"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SFQty" Then
                    ' SFQty is the GG_Total value of the quoted NoInv rows, scaled by SolM the
                    ' same way as the other value fields.
                    If Users_Check(33) = True Then
                        ' GG_Total 100 with SolM 1 gives 100 either way; SolM 4 gives 400 here and
                        ' 25 in the divide form.
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SumIn1" Then
                    ' SumIn1 is the scaled GG_Total of rows with QtyOut of 0, leaving out the
                    ' quoted NoInv rows. It mirrors SQtyIn on values.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SumIn2" Then
                    ' SumIn2 is outward value less returned value per row. GG_Total 30 with
                    ' G_SolRet 10 and SolM 1 gives 20.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]), 0))"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SumIn3" Then
                    ' SumIn3 adds the SFQty and SumIn1 terms and subtracts the SumIn2 term inside
                    ' one Sum, which gives the same total as combining the three sums.
                    If Users_Check(33) = True Then
                        ' SumIn3 is opening value plus inward value minus (outward value less
                        ' returns). With SolM 1 and no other rows: opening GG_Total 100, an inward
                        ' row of 50, and an outward row with GG_Total 30 and G_SolRet 10 give 100
                        ' + 50 - 20 = 130.
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] / [SolM], 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] / [SolM], 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]), 0))"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "SumOut" Then
                    ' SumOut takes the same rows as SumIn2 but without subtracting returns.
                    ' GG_Total 30 with G_SolRet 10 gives 30 here and 20 for SumIn2.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "Fqty" Then
                    ' Fqty counts QtyIn from the quoted NoInv rows only, with no SolM scaling.
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SQtyIn" Then
                    ' Same SQtyIn rule as the Access form.
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SQtyOut" Then
                    ' Same SQtyOut rule as the Access form.
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END)"
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SFQty" Then
                    ' SFQty in CASE form, scaled by the Users_Check(33) switch.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SumIn1" Then
                    ' SumIn1 in CASE form.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SumIn2" Then
                    ' SumIn2 in CASE form: outward value less returns, per row.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]) ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SumIn3" Then
                    If Users_Check(33) = True Then
                        ' Same SumIn3 sum as the Access form: opening 100, inward 50, outward 30
                        ' with 10 returned gives 130 when SolM is 1. Keep the three CASE terms in
                        ' step with the IIf terms.
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] / [SolM] ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] / [SolM] ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]) ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 132 Or T_NumRec = 133 Or T_NumRec = 134 Or T_NumRec = 140) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "SumOut" Then
                    ' SumOut in CASE form.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 136 Or T_NumRec = 137) And Field_List.Items(I) = "SSolRet" Then
                    ' SSolRet uses Sum with only arithmetic inside, so one form serves all three
                    ' dialects.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum([G_SolRet] * [SolM])"
                    Else
                        SFilter = SFilter & " And Sum([G_SolRet] / [SolM])"
                    End If
                ElseIf (T_NumRec = 136 Or T_NumRec = 137) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "Maden" Then
                    ' Maden takes every row with a non-zero QtyIn, even when QtyOut is also
                    ' non-zero. A row with QtyIn 5, QtyOut 2 and GG_Total 40 counts 40 in both
                    ' Maden and Daen, unlike SQtyIn.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([QtyIn] <> 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([QtyIn] <> 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 136 Or T_NumRec = 137) And DatabaseType = DatabaseTypes.Access And Field_List.Items(I) = "Daen" Then
                    ' Daen takes GG_Total from every row with a non-zero QtyOut.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([QtyOut] <> 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([QtyOut] <> 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 136 Or T_NumRec = 137) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "Maden" Then
                    ' Maden in CASE form.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyIn] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyIn] <> 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 136 Or T_NumRec = 137) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(I) = "Daen" Then
                    ' Daen in CASE form.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyOut] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyOut] <> 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 140) And Field_List.Items(I) = "Cnumber" Then
                    ' Cnumber filters on how many Number values are in each group, so it has the
                    ' same HAVING-only rule as the Sum fields.
                    SFilter = SFilter & " And Count([Number])"
                ElseIf (T_NumRec = 141 And DatabaseType = DatabaseTypes.Access) And Field_List.Items(I) = "Discount" And Checks(25) Then
                    ' Checks(25) adds ABS(Bak) to the discount only when Bak is negative. Rased
                    ' 1000, PayPer 5 and Bak -20 give 50 + 20 = 70 with the check set, and 50
                    ' without it; Bak of 0 or more always gives 50.
                    SFilter = SFilter & " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS(Bak))"
                ElseIf (T_NumRec = 141 And DatabaseType = DatabaseTypes.Access) And Field_List.Items(I) = "Discount" And Not Checks(25) Then
                    ' Without Checks(25), a negative Bak only makes the discount absolute. Rased
                    ' 1000 and PayPer 5 give 50 whatever Bak is.
                    SFilter = SFilter & " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100))"
                ElseIf (T_NumRec = 141 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql)) And Field_List.Items(I) = "Discount" And Checks(25) Then
                    ' CASE form with the ABS(Bak) term, matching the Access IIf with Checks(25)
                    ' set.
                    SFilter = SFilter & " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS(Bak) END"
                ElseIf (T_NumRec = 141 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql)) And Field_List.Items(I) = "Discount" And Not Checks(25) Then
                    ' CASE form without the Bak term.
                    SFilter = SFilter & " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END"
                ElseIf (T_NumRec = 142 And DatabaseType = DatabaseTypes.Access) And Field_List.Items(I) = "Discount" Then
                    ' The discount is Rased less STable2.SPayment while the payment is below
                    ' Rased, otherwise the full Rased. Rased 300 with SPayment 100 gives 200;
                    ' SPayment 400 gives 300. STable2 must be a table or alias in the query this
                    ' filter joins.
                    SFilter = SFilter & " And IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, [Rased])"
                ElseIf (T_NumRec = 142 And DatabaseType <> DatabaseTypes.Access) And Field_List.Items(I) = "Discount" Then
                    ' Every dialect except Access takes this CASE form.
                    SFilter = SFilter & " And CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE [Rased] END"
                ElseIf T_NumRec = 150 Then
                    ' For report 150 the field names carry a table prefix, such as ACC_B.Money or
                    ' Employee.JoiningDate, so they are appended without brackets. [ACC_B.Money]
                    ' would name one column whose name contains a dot.
                    SFilter = SFilter & " And " & Field_List.Items(I)
                Else
                    ' Default form: the field name in brackets, for example [Price]. A plain field
                    ' of report 115 or 124 that no branch above matched also takes this form.
                    SFilter = SFilter & " And [" & Field_List.Items(I) & "]"
                End If
                ' The value literal depends on the field type from the List table, not on which
                ' editor was shown. N is unquoted, D is a dialect date literal, B is a Boolean,
                ' and everything else is a quoted string.
                If Types_List.Items(I) = ("N") Then
                    ' Val reads up to the first character that is not part of a number: "12.5kg"
                    ' gives 12.5 and an empty value gives 0, so a numeric condition is always
                    ' complete.
                    D = Val(Value_List.Items(I))
                ElseIf Types_List.Items(I) = ("D") And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) Then
                    ' The value may be a Date object stored by Date1 or text typed into Text1.
                    ' CDate accepts both, and R_Date decides the text the database must parse.
                    D = "'" & Format(CDate(Value_List.Items(I)), R_Date) & "'"
                ElseIf Types_List.Items(I) = ("D") And (DatabaseType = DatabaseTypes.Access) Then
                    ' Access date literals are enclosed in # rather than quotes.
                    D = "#" & Format(CDate(Value_List.Items(I)), R_Date) & "#"
                ElseIf Types_List.Items(I) = ("B") And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) Then
                    ' SQL Server and MySQL get the words True or False inside quotes. The Access
                    ' branch below leaves them bare, as Access SQL keywords.
                    D = "'" & CBool(Value_List.Items(I)) & "'"
                ElseIf Types_List.Items(I) = ("B") And (DatabaseType = DatabaseTypes.Access) Then
                    ' A Boolean assigned to the String D becomes the word True or False with no
                    ' quotes.
                    D = CBool(Value_List.Items(I))
                Else
                    ' Only the Like operator adds % on both sides, so a value of pizza becomes
                    ' '%pizza%' and matches anywhere in the text.
                    If Equality_List.Items(I) = ("Like") Then
                        ' Single quotes are doubled so the value stays inside one literal: Chef's
                        ' becomes 'Chef''s'.
                        D = "'%" & Replace(CStr(Value_List.Items(I)), "'", "''") & "%'"
                    Else
                        ' Without Like the value is compared whole: pizza becomes 'pizza'.
                        D = "'" & Replace(CStr(Value_List.Items(I)), "'", "''") & "'"
                    End If
                End If
                ' These labels must match the ComboBox1 items added in List1_SelectedIndexChanged
                ' exactly. A label that matches none appends no operator, leaving the field name
                ' alone in SFilter.
                Select Case Equality_List.Items(I)
                    ' With two checked rows, Price at "bigger than >" with 5 and Name at Like with
                    ' pizza, SFilter becomes " And [Price] > 5 And [Name] Like '%pizza%'".
                    Case "equality ="
                        SFilter = SFilter & " = " & D
                    Case "not equality <>"
                        SFilter = SFilter & " <> " & D
                    Case "bigger than >"
                        SFilter = SFilter & " > " & D
                    Case "smaller than <"
                        SFilter = SFilter & " < " & D
                    Case "bigger than or equality >="
                        SFilter = SFilter & " >= " & D
                    Case "smaller than or equality <="
                        SFilter = SFilter & " <= " & D
                    Case "Like"
                        SFilter = SFilter & " Like " & D
                End Select
            End If
        Next
        ' Replace_MySql runs once, on the finished string, after every condition is built. The
        ' MySQL branches above still write bracketed names and must stay in the form this call
        ' expects.
        If DatabaseType = DatabaseTypes.MySql Then
            ' Replace_MySql receives the whole string, so the MySQL-specific expressions above
            ' need no conversion of their own.
            SFilter = Replace_MySql(SFilter)
        End If
        ' OK_Button has no DialogResult, and closing a modal form this way reports Cancel. PassGo,
        ' not the dialog result, tells Apply from Cancel.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Cancel leaves SFilter as the last Apply built it.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' PassGo is left False, so the caller can tell this close from Apply.
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' For N fields only backspace, minus (45), point (46) and the digits are accepted. Keys.D0 to
    ''' Keys.D9 have the same codes as the characters 0 to 9.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' The rule follows the highlighted row's type, because Text1 edits that row. Without a
        ' highlighted row the lookup fails, and this handler has no On Error statement.
        If Types_List.Items(List1.SelectedIndex) = ("N") Then
            ' Val reads the typed text later, so "1-2" gives 1 and "1.2.3" gives 1.2, while "-5"
            ' stays -5.
            If (Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9)) Then
                ' Allowed keys pass through to Text1 unchanged.
                e.Handled = False
            Else
                ' Marking the key handled stops the character from reaching Text1.
                e.Handled = True
            End If
        Else
            ' Other types refuse the apostrophe when typed; OK_Button_Click also doubles any quote
            ' that reaches a string value.
            If e.KeyChar = ("'") Then
                ' Only the apostrophe is blocked for non-numeric rows; every other character
                ' passes.
                e.Handled = True
            End If
        End If
    End Sub
End Class
