''' <summary>
''' Lets the user build a row filter for the record set chosen by T_NumRec and hands it back as an
''' SQL condition string in SFilter, with PassGo set True only when OK is pressed. On load, the List
''' table rows for T_NumRec fill the checked list List1 and four hidden list boxes that act as
''' parallel arrays with List1: field names, type codes, current values and chosen operators.
''' Selecting a List1 row rebuilds the operator choices and calls Read_List2, which shows one value
''' editor preset with the stored value. Editor and operator events write changes back at
''' List1.SelectedIndex, and OK joins one clause per checked row.
''' </summary>
Public Class FrmFilterA
    ''' <summary>
    ''' Type code per field, read from Field_Type, at the same index as the field's row in List1.
    ''' The code decides three things: which operators ComboBox1 offers ('N' and 'S' get ordering
    ''' tests, only 'S' gets Like), whether Text1 accepts only numeric keys ('N'), and how OK turns
    ''' the stored value into an SQL literal ('N' unquoted, 'D' as a formatted date, 'B' through
    ''' CBool, anything else as escaped quoted text).
    ''' </summary>
    Dim Types_List As New ListBox
    ''' <summary>
    ''' Current comparison value per field, at the same index as List1. Load seeds it from the type
    ''' code, and the List2, Date1 and Text1 change handlers overwrite the slot of the selected
    ''' field. OK reads these slots rather than the editors, so a checked field that was never
    ''' edited still uses its seeded default.
    ''' </summary>
    Dim Value_List As New ListBox
    ''' <summary>
    ''' Column name per field from Field_Name. Read_List2 compares its selected text against fixed
    ''' names to pick an editor, and OK puts it on the left of each clause, either bracketed,
    ''' written bare for T_NumRec 50, or replaced by a computed expression for the record sets OK
    ''' lists by number.
    ''' </summary>
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Chosen operator caption per field, seeded with the equals caption on load and overwritten by
    ''' ComboBox1. OK maps these captions back to SQL operators by exact string match, so every
    ''' caption added to ComboBox1 must appear unchanged in OK's Select Case.
    ''' </summary>
    Dim Equality_List As New ListBox

    ''' <summary>
    ''' Chooses and fills the value editor for the field now selected in Field_List, branching first
    ''' on T_NumRec and then on the field name. Fields with a fixed set of values get those captions
    ''' in List2; lookup fields get List2 filled from a table column; date fields get Date1;
    ''' everything else falls back to Text1. Each branch leaves exactly one of the three editors
    ''' visible and presets it from Value_List.Text, so the value already stored for this field
    ''' reappears when the user returns to it. It depends on List1_SelectedIndexChanged having
    ''' synced the hidden lists first.
    ''' </summary>
    Private Sub Read_List2(ByVal i As Byte)
        ' Any failing statement, such as a lookup query that errors or a stored value that cannot
        ' become a date, is skipped and execution continues with the next statement, so the editor
        ' can still be shown with only part of its items or with an older value.
        On Error Resume Next
        ' Cleared first so choices left from the previously selected field never mix with this
        ' field's choices; branches that end on Text1 or Date1 simply leave it empty and hidden.
        List2.Items.Clear()
        ' T_NumRec is the same number Load used to pick rows from the List table, so each Case
        ' handles the field names of one or more of those record sets. A number not listed in any
        ' Case goes to Case Else, which always shows Text1, and inside a Case any field name not
        ' matched by a branch falls to that Case's own Else, which also shows Text1.
        Select Case T_NumRec
            ' Information ....................................................
            Case 1, 2

                ' Fixed-choice branches add caption strings to List2 and show only List2. Because
                ' the List2 handler copies the chosen text into Value_List and OK compares the
                ' column against that text, these captions are exactly the strings the filter will
                ' match in the database.
                If Field_List.Text = "SNoName" Then
                    List2.Items.Add("رئيسي") : List2.Items.Add("فرعي")
                    ' Setting List2.Text to the stored value selects the matching caption when one
                    ' exists; the List2 change handler then writes that same text back into
                    ' Value_List, so re-showing a field does not alter its stored value.
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NameKh" Then
                    List2.Items.Add("التشغيل") : List2.Items.Add("المتاجرة") : List2.Items.Add("الأرباح والخسائر") : List2.Items.Add("الميزانية")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Srased" Then
                    List2.Items.Add("مدين") : List2.Items.Add("دائن")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The loop keeps adding values as long as Read_Row returns True for the
                        ' reader; an empty ACC_Y leaves List2 with no items but still visible, and
                        ' the reader is closed right after the loop.
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Kind" Then
                    List2.Items.Add("بلا") : List2.Items.Add("الزبائن") : List2.Items.Add("الموردون") : List2.Items.Add("العملاء المختلفة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    List2.Items.Add("نقدي") : List2.Items.Add("مسبق الدفع") : List2.Items.Add("على الحساب")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("مبيع طاولة") : List2.Items.Add("مبيع سفري") : List2.Items.Add("مبيع توصيل") : List2.Items.Add("مبيع خاص 1") : List2.Items.Add("مبيع خاص 2") : List2.Items.Add("مبيع خاص 3") : List2.Items.Add("آخر سعر") : List2.Items.Add("آخر سعر مبيع") : List2.Items.Add("أعلى سعر مبيع") : List2.Items.Add("أدنى سعر مبيع") : List2.Items.Add("وسطي سعر المبيع") : List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "SSelect" Then
                    ' The two SSelect choices are an empty string and 'X', so the filter compares
                    ' this column with either '' or 'X'.
                    List2.Items.Add("") : List2.Items.Add("X")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Master Items ......................................................
            Case 3, 35
                ' SGroup choices are the Name column of every Stock_W row, loaded the same way as
                ' the Money lookup above.
                If Field_List.Text = "SGroup" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_W]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Name")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_W]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Name")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_W" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Name")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Mensure" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Z]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Ras")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Z]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Ras")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Z" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Ras")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text

                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoPec" Then
                    List2.Items.Add("مخزنية") : List2.Items.Add("لامخزنية")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoTK" Then
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "SSelect" Then
                    List2.Items.Add("") : List2.Items.Add("X")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Invoices Order&Service&Sale ............................................
            Case 7, 38, 39
                ' For invoice record sets 7, 38 and 39 the Money lookup, Tpay and Tsale captions
                ' repeat the ones used for the information record sets.
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' The final caption is appended only for record sets 38 and 39: the test
                    ' T_NumRec >= 38 runs inside the Case for 7, 38 and 39, so 7 gets eleven
                    ' captions and the other two get twelve.
                    List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("إخراج") : List2.Items.Add("مر.إخراج") : List2.Items.Add("إدخال") : List2.Items.Add("إخراج أمانات") : List2.Items.Add("إدخال أمانات") : If T_NumRec >= 38 Then List2.Items.Add("نقاط البيع")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    List2.Items.Add("نقدي") : List2.Items.Add("مسبق الدفع") : List2.Items.Add("على الحساب")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("مبيع طاولة") : List2.Items.Add("مبيع سفري") : List2.Items.Add("مبيع توصيل") : List2.Items.Add("مبيع خاص 1") : List2.Items.Add("مبيع خاص 2") : List2.Items.Add("مبيع خاص 3") : List2.Items.Add("آخر سعر") : List2.Items.Add("آخر سعر مبيع") : List2.Items.Add("أعلى سعر مبيع") : List2.Items.Add("أدنى سعر مبيع") : List2.Items.Add("وسطي سعر المبيع") : List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Or Field_List.Text = "DueDate" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Cashes Deposit..withdrawal
            Case 9
                ' Cash receipts and payments offer just two NoInv captions; Money, dates and Ssend
                ' are handled as in the other record sets.
                If Field_List.Text = "NoInv" Then
                    List2.Items.Add("إيصال قبض") : List2.Items.Add("إيصال دفع")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Checks
            Case 10, 55
                ' This Case serves both 10 and 55, so the NoInv and Ccode branches below also test
                ' T_NumRec to give each record set its own captions.
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" And T_NumRec = 10 Then
                    List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("عرض سعر") : List2.Items.Add("طلب شراء")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" And T_NumRec = 55 Then
                    List2.Items.Add("فاتورة شراء") : List2.Items.Add("مرتجع شراء") : List2.Items.Add("فاتورة مصروف")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ccode" And T_NumRec = 55 Then
                    ' The first Ccode choice is an empty string and the second begins with a
                    ' space; that space is part of the text written into Value_List and compared
                    ' by OK.
                    List2.Items.Add("") : List2.Items.Add(" Cheques") : List2.Items.Add("Cash") : List2.Items.Add("Bank")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Order Expenses ...............................................
            Case 12
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("مصاريف")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Exchange (Buy&Sale)...............................................
            Case 13, 14
                ' Rmoney reads column RMoney of ACC_Y, where the Money branches elsewhere read
                ' column Money of the same table.
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("RMoney")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("RMoney")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("RMoney")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Srased" Then
                    List2.Items.Add("مدين") : List2.Items.Add("دائن")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("سند قيد") : List2.Items.Add("سند نقدي") : List2.Items.Add("إيصال قبض") : List2.Items.Add("إيصال دفع") : List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("مصاريف") : List2.Items.Add("إخراج") : List2.Items.Add("مر.إخراج") : List2.Items.Add("إدخال") : List2.Items.Add("إخراج أمانات") : List2.Items.Add("إدخال أمانات") : List2.Items.Add("نقاط البيع") : List2.Items.Add("أول المدة") : List2.Items.Add("ترحيل أجور") : List2.Items.Add("تسديد رواتب") : List2.Items.Add("سلفة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Exchange (Extra)......................................................
            Case 15
                ' The exchange-extra fields carry an E_ prefix, but the lookup still reads RMoney
                ' from ACC_Y, and E_Date is the only field routed to Date1.
                If Field_List.Text = "E_Rmoney" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("RMoney")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("RMoney")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("RMoney")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("سند قيد") : List2.Items.Add("سند نقدي") : List2.Items.Add("إيصال قبض") : List2.Items.Add("إيصال دفع") : List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("مصاريف") : List2.Items.Add("إخراج") : List2.Items.Add("مر.إخراج") : List2.Items.Add("إدخال") : List2.Items.Add("إخراج أمانات") : List2.Items.Add("إدخال أمانات") : List2.Items.Add("نقاط البيع") : List2.Items.Add("أول المدة") : List2.Items.Add("ترحيل أجور") : List2.Items.Add("تسديد رواتب") : List2.Items.Add("سلفة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "E_Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Stock Items ......................................................
            Case 16
                ' Stock items repeat the master-item branches and add a Stock field whose choices
                ' come from Stock_V.
                If Field_List.Text = "SGroup" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_W]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Name")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_W]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Name")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_W" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Name")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Stock" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [Stock_V]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Name")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [Stock_V]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Name")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_V" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Name")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoPec" Then
                    List2.Items.Add("مخزنية") : List2.Items.Add("لامخزنية")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoTK" Then
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "SSelect" Then
                    List2.Items.Add("") : List2.Items.Add("X")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Stock Transfers (Arrival&Release&Add&Release Amn&Add Amn&POS) ...............................................
            Case 17, 48, 49
                ' Stock transfer record sets 17, 48 and 49 give list choices only to Rmoney and
                ' NoName; every other field, dates included, is free text.
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("RMoney")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("RMoney")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("RMoney")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoName" Then
                    ' NoName offers the strings 'True' and 'False'. If its List row marks it as
                    ' type 'B', OK passes the chosen text through CBool, which reads both strings.
                    List2.Items.Add("True") : List2.Items.Add("False")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Stock Compilation ...............................................
            Case 18
                ' Stock compilation has four NoInv captions plus the usual Ssend pair and date
                ' fields.
                If Field_List.Text = "NoInv" Then
                    List2.Items.Add("تجميع") : List2.Items.Add("تفكيك") : List2.Items.Add("تصحيح") : List2.Items.Add("نموذج صنع")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Cost Modification ...............................................
            Case 20
                ' Cost modification has no lookup or NoInv choices, only Ssend, the two date
                ' fields and free text.
                If Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Offers....................................................
            Case 22
                ' Offers reuse the Money lookup and the Tpay and Tsale captions, with a
                ' two-caption NoInv list.
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    ' The two NoInv captions here are the same strings that record set 10 adds at
                    ' the end of its NoInv list.
                    List2.Items.Add("عرض سعر") : List2.Items.Add("طلب شراء")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tpay" Then
                    List2.Items.Add("نقدي") : List2.Items.Add("مسبق الدفع") : List2.Items.Add("على الحساب")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("مبيع طاولة") : List2.Items.Add("مبيع سفري") : List2.Items.Add("مبيع توصيل") : List2.Items.Add("مبيع خاص 1") : List2.Items.Add("مبيع خاص 2") : List2.Items.Add("مبيع خاص 3") : List2.Items.Add("آخر سعر") : List2.Items.Add("آخر سعر مبيع") : List2.Items.Add("أعلى سعر مبيع") : List2.Items.Add("أدنى سعر مبيع") : List2.Items.Add("وسطي سعر المبيع") : List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                ' Purchase Request....................................................
            Case 24

                ' Purchase requests offer Money, Tsale and Ssend choices but no NoInv or Tpay
                ' list, so those fields are free text here.
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Tsale" Then
                    List2.Items.Add("مبيع طاولة") : List2.Items.Add("مبيع سفري") : List2.Items.Add("مبيع توصيل") : List2.Items.Add("مبيع خاص 1") : List2.Items.Add("مبيع خاص 2") : List2.Items.Add("مبيع خاص 3") : List2.Items.Add("آخر سعر") : List2.Items.Add("آخر سعر مبيع") : List2.Items.Add("أعلى سعر مبيع") : List2.Items.Add("أدنى سعر مبيع") : List2.Items.Add("وسطي سعر المبيع") : List2.Items.Add("آخر سعر شراء")
                    List2.Items.Add("آخر سعر تكلفة") : List2.Items.Add("أعلى سعر تكلفة") : List2.Items.Add("وسطي التكلفة") : List2.Items.Add("أدنى سعر تكلفة") : List2.Items.Add("سعر تكلفة ثابت")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

            ' Record sets 26 to 31 share one set of choices, keyed on the same field names.
            Case 26, 27, 28, 29, 30, 31
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("RMoney")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("RMoney")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("RMoney")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("إخراج") : List2.Items.Add("مر.إخراج") : List2.Items.Add("إدخال") : List2.Items.Add("إخراج أمانات") : List2.Items.Add("إدخال أمانات") : List2.Items.Add("نقاط البيع") : List2.Items.Add("أول المدة") : List2.Items.Add("تجميع") : List2.Items.Add("تفكيك") : List2.Items.Add("تصحيح") : List2.Items.Add("مناقلة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Gather" Then
                    List2.Items.Add("True") : List2.Items.Add("False")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Cheques Oprations..........................
            Case 45
                ' Cheque operations have a five-caption NoInv list plus the common Money, Ssend
                ' and date handling.
                If Field_List.Text = "Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("تسديد") : List2.Items.Add("تظهير") : List2.Items.Add("إعادة من التظهير") : List2.Items.Add("مرتجع") : List2.Items.Add("مصالحة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Ssend" Then
                    List2.Items.Add("مرحل") : List2.Items.Add("غير مرحل")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

            ' Field names in record set 50 carry a table prefix such as ACC_B. or Employee., so
            ' the comparisons below must use those full strings; OK writes these names unbracketed
            ' for the same reason.
            Case 50

                If Field_List.Text = "ACC_B.Srased" Then
                    List2.Items.Add("مدين") : List2.Items.Add("دائن")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "ACC_B.Money" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("Money")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("Money")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("Money")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Employee.LastDate" Or Field_List.Text = "Employee.JoiningDate" Or Field_List.Text = "Employee.LeavingDate" Or Field_List.Text = "Employee.PassportIssueDate" Or Field_List.Text = "Employee.PassportExpiryDate" Or Field_List.Text = "Employee.IDIssueDate" Or Field_List.Text = "Employee.IDExpiryDate" Or Field_List.Text = "Employee.ResidentIssueDate" Or Field_List.Text = "Employee.ResidentExpiryDate" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                ElseIf Field_List.Text = "ACC_B.Sselect" Then
                    List2.Items.Add("") : List2.Items.Add("X")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Money Cards ...............................................
            Case 51
                ' Money cards only distinguish the two date fields from free text.
                If Field_List.Text = "LastDate" Or Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Salary Sheet ...............................................
            Case 52

                ' The salary sheet offers RMoney from ACC_Y, the debit and credit captions for
                ' Srased, a NoInv list and Date as the only picker field.
                If Field_List.Text = "Rmoney" Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_Y]" : GDR = GSQLCmd.ExecuteReader
                        Do While Read_Row(GDR) : List2.Items.Add(GDR("RMoney")) : Loop : GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_Y]" : AccessDR = AccessCmd.ExecuteReader
                        Do While Read_Row(AccessDR) : List2.Items.Add(AccessDR("RMoney")) : Loop : AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_Y" : MyDR = MySQLCmd.ExecuteReader
                        Do While Read_Row(MyDR) : List2.Items.Add(MyDR("RMoney")) : Loop : MyDR.Close()
                    End If
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Srased" Then
                    List2.Items.Add("مدين") : List2.Items.Add("دائن")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "NoInv" Then
                    List2.Items.Add("ترحيل أجور") : List2.Items.Add("تسديد رواتب") : List2.Items.Add("سلفة") : List2.Items.Add("سند قيد") : List2.Items.Add("سند نقدي") : List2.Items.Add("إيصال قبض") : List2.Items.Add("إيصال دفع") : List2.Items.Add("مبيعات") : List2.Items.Add("مر.مبيعات") : List2.Items.Add("مبيعات نقدية") : List2.Items.Add("مر.مبيعات نقدية") : List2.Items.Add("مشتريات") : List2.Items.Add("مر.مشتريات") : List2.Items.Add("مصاريف") : List2.Items.Add("إخراج") : List2.Items.Add("مر.إخراج") : List2.Items.Add("إدخال") : List2.Items.Add("إخراج أمانات") : List2.Items.Add("إدخال أمانات") : List2.Items.Add("نقاط البيع") : List2.Items.Add("أول المدة")
                    Text1.Visible = False : Date1.Visible = False : List2.Visible = True : List2.Text = Value_List.Text
                ElseIf Field_List.Text = "Date" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

                'Attendance&Leaving Employe......................
            Case 53, 54
                ' Only these eight joining, leaving and document date columns use the picker;
                ' LastDate and Date are not in the list, so they are edited as text for 53 and 54.
                If Field_List.Text = "JoiningDate" Or Field_List.Text = "LeavingDate" Or Field_List.Text = "PassportIssueDate" Or Field_List.Text = "PassportExpiryDate" Or Field_List.Text = "ResidentIssueDate" Or Field_List.Text = "ResidentExpiryDate" Or Field_List.Text = "IDIssueDate" Or Field_List.Text = "IDExpiryDate" Then
                    List2.Visible = False : Text1.Visible = False : Date1.Visible = True : Date1.Value = Value_List.Text
                Else
                    List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
                End If

            Case Else
                ' Record sets with no Case of their own always get the text box with the stored
                ' value.
                List2.Visible = False : Date1.Visible = False : Text1.Visible = True : Text1.Text = Value_List.Text
        End Select
    End Sub

    ''' <summary>
    ''' Resets the form and loads the field definitions for T_NumRec from the List table, ordered by
    ''' Serial_Number, into List1 and the four hidden lists. All five receive one item per row in
    ''' the same loop, so index i names the same field everywhere, which every other handler relies
    ''' on when it indexes by List1.SelectedIndex.
    ''' </summary>
    Private Sub FrmFilterA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors while loading are skipped, so a failed query leaves the lists empty or partly
        ' filled rather than stopping the form from opening.
        On Error Resume Next
        ' PassGo is cleared here and only OK sets it True, so closing the form any other way
        ' reports that no filter was chosen.
        List1.Items.Clear() : Text1.Clear() : PassGo = False
        Field_List.Items.Clear() : Types_List.Items.Clear() : Value_List.Items.Clear() : Equality_List.Items.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Table_Number selects the record set and Serial_Number fixes the order, which is also
            ' the index order shared by the five lists.
            GSQLCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]" : GDR = GSQLCmd.ExecuteReader
            Do While Read_Row(GDR)
                ' List1 shows Field_Caption1 unchecked; OK only builds clauses for rows the user
                ' ticks.
                List1.Items.Add(GDR("Field_Caption1"), False) : Field_List.Items.Add(GDR("Field_Name")) : Types_List.Items.Add(GDR("Field_Type"))
                ' Defaults by type code: 'N' gets '0', 'B' gets 'True', 'D' gets today's date with
                ' no time part, and any other code an empty string. A checked but unedited field
                ' therefore still has a value OK can format, e.g. a 'N' field with the equals
                ' caption gives ' = 0'.
                If GDR("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf GDR("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf GDR("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                ' Every field starts with the equals caption, matching the text ComboBox1 is given
                ' at the end of Load.
                Equality_List.Items.Add("يساوي =")
            Loop
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]" : AccessDR = AccessCmd.ExecuteReader
            Do While Read_Row(AccessDR)
                List1.Items.Add(AccessDR("Field_Caption1"), False) : Field_List.Items.Add(AccessDR("Field_Name")) : Types_List.Items.Add(AccessDR("Field_Type"))
                If AccessDR("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf AccessDR("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf AccessDR("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                Equality_List.Items.Add("يساوي =")
            Loop
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL query leaves out the square brackets used by the other two backends; the
            ' loop body is the same as in the SQL Server and Access branches.
            MySQLCmd.CommandText = "SELECT * FROM List" & " Where Table_Number = " & T_NumRec & " Order By Serial_Number" : MyDR = MySQLCmd.ExecuteReader
            Do While Read_Row(MyDR)
                List1.Items.Add(MyDR("Field_Caption1"), False) : Field_List.Items.Add(MyDR("Field_Name")) : Types_List.Items.Add(MyDR("Field_Type"))
                If MyDR("Field_Type") = "N" Then
                    Value_List.Items.Add("0")
                ElseIf MyDR("Field_Type") = "B" Then
                    Value_List.Items.Add("True")
                ElseIf MyDR("Field_Type") = "D" Then
                    Value_List.Items.Add(Now.Date)
                Else
                    Value_List.Items.Add("")
                End If
                Equality_List.Items.Add("يساوي =")
            Loop
            MyDR.Close()

        End If
        ' Setting index 0 raises List1.SelectedIndexChanged, which prepares the operator list and
        ' editor for the first field. With no rows loaded the assignment errors, the error is
        ' skipped, and the following statement still sets the operator text.
        List1.SelectedIndex = 0 : ComboBox1.Text = "يساوي ="
    End Sub

    ''' <summary>
    ''' Points all hidden lists at List1's index, so their Text properties return this field's name,
    ''' type, stored value and operator, then rebuilds the operator choices and the value editor
    ''' from them.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' Skipped errors cover the case where the index is -1 or the hidden lists hold fewer items
        ' than List1.
        On Error Resume Next
        Types_List.SelectedIndex = List1.SelectedIndex : Field_List.SelectedIndex = List1.SelectedIndex : Value_List.SelectedIndex = List1.SelectedIndex : Equality_List.SelectedIndex = List1.SelectedIndex
        ' Equals and not-equals are offered for every type; 'N' and 'S' add the four ordering
        ' comparisons and only 'S' adds Like. A 'D' or 'B' field can therefore only be tested with
        ' = or <>.
        ComboBox1.Items.Clear() : ComboBox1.Items.Add("يساوي =") : ComboBox1.Items.Add("لا يساوي <>")
        If Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S" Then
            ComboBox1.Items.Add("أكبر >") : ComboBox1.Items.Add("أصغر <") : ComboBox1.Items.Add("أكبر أو يساوي >=") : ComboBox1.Items.Add("أصغر أو يساوي <=")
        End If
        If Types_List.Items(List1.SelectedIndex) = "S" Then
            ComboBox1.Items.Add("يتضمن Like")
        End If
        ' Restores the operator stored for this field. Read_List2 has to run after the index sync
        ' above because it reads Field_List.Text and Value_List.Text.
        ComboBox1.Text = Equality_List.Text
        Call Read_List2(List1.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Copies the List2 choice into the value slot of the field selected in List1; an index of -1
    ''' raises an error that is skipped.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged
        On Error Resume Next : Value_List.Items(List1.SelectedIndex) = List2.Text
    End Sub

    ''' <summary>
    ''' Stores Date1.Value as a date; OK later reads it back through CDate before formatting it as a
    ''' literal.
    ''' </summary>
    Private Sub Date1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        On Error Resume Next : Value_List.Items(List1.SelectedIndex) = Date1.Value
    End Sub

    ''' <summary>
    ''' Each change to Text1 replaces the stored value, so Value_List always holds the current text
    ''' of the box for the selected field.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Value_List.Items(List1.SelectedIndex) = Text1.Text
    End Sub

    ''' <summary>
    ''' Records the operator caption chosen for the selected field; OK reads it from Equality_List,
    ''' not from ComboBox1.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error Resume Next : Equality_List.Items(List1.SelectedIndex) = ComboBox1.Text
    End Sub

    ''' <summary>
    ''' Builds SFilter from the checked rows of List1, in list order, as ' And ' + left side +
    ''' operator + literal, then sets PassGo True and closes. A checked 'N' field Qty with stored
    ''' value '5' and the greater-than caption gives ' And [Qty] &gt; 5'; with nothing checked
    ''' SFilter stays empty. This handler has no On Error statement, so a stored value that CDate or
    ''' CBool cannot convert raises an exception out of the click before the form closes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' SFilter and PassGo are reset before the loop, so each OK press builds the string from
        ' scratch.
        Dim Field As String = "" : SFilter = "" : PassGo = True

        ' Unchecked rows are skipped entirely, whatever value or operator they hold.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = True Then

                'Customers..............................
                If (T_NumRec = 24) And Field_List.Items(i) = "Scredit" Then
                    ' For some record sets a field is a computed value rather than a stored
                    ' column, so its name is replaced by the expression that produces it and the
                    ' comparison applies to the result. For T_NumRec 24, Scredit is SolPay minus
                    ' SolD: SolPay 300 and SolD 120 give 180.
                    SFilter = SFilter & " And ([SolPay] - [SolD])"
                ElseIf (T_NumRec = 24) And Field_List.Items(i) = "Sdebit" Then
                    ' Sdebit is SolNet minus SolPay: SolNet 500 and SolPay 300 give 200. Balance
                    ' for record set 7 below uses the same expression.
                    SFilter = SFilter & " And ([SolNet] - [SolPay])"

                    'Invoices(Sell..puy..)................................
                ElseIf (T_NumRec = 7) And Field_List.Items(i) = "Balance" Then
                    SFilter = SFilter & " And ([SolNet] - [SolPay])"
                ElseIf (T_NumRec = 7) And Field_List.Items(i) = "DueDate" Then
                    ' DueDate is the row's Date moved forward by PayTime days, written in each
                    ' backend's own date-add syntax; PayTime 30 compares the date 30 days after
                    ' Date.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SFilter = SFilter & " And DateAdd(Day, [PayTime], [Date])"
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        SFilter = SFilter & " And DateAdd('d', [PayTime], [Date])"
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        SFilter = SFilter & " And Date_Add([Date], INTERVAL + [PayTime] DAY)"
                    End If

                    'Acc_D..............................
                ElseIf (T_NumRec = 15) And Field_List.Items(i) = "Smaden" And DatabaseType = DatabaseTypes.Access Then
                    ' For record set 15 on Access, Smaden takes E_Daen only when Code is 1 or 2
                    ' and 0 otherwise; Sdaen takes E_Maden under the same rule.
                    SFilter = SFilter & " And IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0)"
                ElseIf (T_NumRec = 15) And Field_List.Items(i) = "Sdaen" And DatabaseType = DatabaseTypes.Access Then
                    SFilter = SFilter & " And IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0)"

                ElseIf (T_NumRec = 15) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Smaden" Then
                    ' The same rule written as a CASE for SQL Server and MySQL, matching Code 1
                    ' and Code 2 one by one.
                    SFilter = SFilter & " And CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END"
                ElseIf (T_NumRec = 15) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Sdaen" Then
                    SFilter = SFilter & " And CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END"

                    'Stock..............................
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(i) = "SQtyIn" Then
                    ' For 27 and 28 these fields are sums, so the clause compares the Sum of the
                    ' column over the rows that are summed together, not any single row's value;
                    ' SQtyIn > 10 compares the QtyIn total.
                    SFilter = SFilter & " And Sum([QtyIn])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(i) = "SQtyOut" Then
                    SFilter = SFilter & " And Sum([QtyOut])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(i) = "STVAT" Then
                    SFilter = SFilter & " And Sum([TVAT])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(i) = "SGG_Total" Then
                    SFilter = SFilter & " And Sum([GG_Total])"
                ElseIf (T_NumRec = 27 Or T_NumRec = 28) And Field_List.Items(i) = "SG_SolRet" Then
                    SFilter = SFilter & " And Sum([G_SolRet])"

                    '...........................................
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And Field_List.Items(i) = "QtyNow" Then
                    ' QtyNow is total QtyIn minus total QtyOut: ins of 12 and outs of 5 give 7.
                    SFilter = SFilter & " And Sum([QtyIn] - [QtyOut])"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And Field_List.Items(i) = "SG_SolRet" Then
                    ' Users_Check(33) decides whether money amounts are multiplied or divided by
                    ' SolM; each money expression for these record sets and for 36 and 37 follows
                    ' the same switch. With GG_Total 50 and SolM 2 a row contributes 100 one way
                    ' and 25 the other.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum([G_SolRet] * [SolM])"
                    Else
                        SFilter = SFilter & " And Sum([G_SolRet] / [SolM])"
                    End If

                    '...........................................
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Fqty" Then
                    ' On Access the conditional sums use IIf. Fqty counts QtyIn only on rows whose
                    ' NoInv equals the fixed label literal, while SQtyIn and SQtyOut leave those
                    ' rows out and keep only rows where the opposite quantity is 0.
                    SFilter = SFilter & " And Sum(IIf ([NoInv] = 'أول المدة', [QtyIn], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SQtyIn" Then
                    SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [QtyIn], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SQtyOut" Then
                    SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0))"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SFQty" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SumIn1" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SumIn2" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]), 0))"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SumIn3" Then
                    ' SumIn3 adds the label-row value and the incoming value, then subtracts the
                    ' outgoing value net of returns, all inside one Sum. With SolM 1, rows
                    ' contributing 100 on the label, 50 incoming and an outgoing GG_Total 40 with
                    ' G_SolRet 10 give 100 + 50 - 30 = 120.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * [SolM], 0) + " & "IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * [SolM], 0) - " & "IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]), 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] = 'أول المدة', [GG_Total] / [SolM], 0) + " & "IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] / [SolM], 0) - " & "IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]), 0))"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "SumOut" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [GG_Total] / [SolM], 0))"
                    End If

                    '.............................................
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Fqty" Then
                    ' The same expressions for SQL Server and MySQL, with CASE WHEN in place of
                    ' IIf and the same label literal on NoInv.
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SQtyIn" Then
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SQtyOut" Then
                    SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END)"
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SFQty" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SumIn1" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SumIn2" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]) ELSE 0 END)"
                    End If

                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SumIn3" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * [SolM] " & "ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * [SolM] ELSE 0 END - " & "CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * [SolM]) - ([G_SolRet] * [SolM]) ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] / [SolM] " & "ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] / [SolM] ELSE 0 END - " & "CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] / [SolM]) - ([G_SolRet] / [SolM]) ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 32 Or T_NumRec = 33 Or T_NumRec = 34 Or T_NumRec = 40) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "SumOut" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If


                    '........................
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And Field_List.Items(i) = "SSolRet" Then
                    ' For 36 and 37, SSolRet sums G_SolRet converted by SolM under the same
                    ' Users_Check(33) switch.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum([G_SolRet] * [SolM])"
                    Else
                        SFilter = SFilter & " And Sum([G_SolRet] / [SolM])"
                    End If
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Maden" Then
                    ' Maden sums GG_Total only on rows with a nonzero QtyIn, and Daen below only
                    ' on rows with a nonzero QtyOut.
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([QtyIn] <> 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([QtyIn] <> 0, [GG_Total] / [SolM], 0))"
                    End If
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Daen" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(IIf([QtyOut] <> 0, [GG_Total] * [SolM], 0))"
                    Else
                        SFilter = SFilter & " And Sum(IIf([QtyOut] <> 0, [GG_Total] / [SolM], 0))"
                    End If

                    '........................
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Maden" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyIn] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyIn] <> 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If
                ElseIf (T_NumRec = 36 Or T_NumRec = 37) And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Daen" Then
                    If Users_Check(33) = True Then
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyOut] <> 0 THEN [GG_Total] * [SolM] ELSE 0 END)"
                    Else
                        SFilter = SFilter & " And Sum(CASE WHEN [QtyOut] <> 0 THEN [GG_Total] / [SolM] ELSE 0 END)"
                    End If

                ElseIf (T_NumRec = 40) And Field_List.Items(i) = "Cnumber" Then
                    ' Cnumber compares the count of Number values in the group rather than a
                    ' stored column.
                    SFilter = SFilter & " And Count([Number])"
                ElseIf T_NumRec = 41 And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Discount" And Checks(25) = True Then
                    ' Discount for 41 is Rased times PayPer percent; when Bak is negative the
                    ' absolute value is used, and Checks(25) also adds ABS(Bak). Rased 200, PayPer
                    ' 10, Bak -5 gives 20 + 5 = 25 with Checks(25) set and 20 without; with Bak 0
                    ' or more both give 20.
                    SFilter = SFilter & " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS(Bak))"
                ElseIf T_NumRec = 41 And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Discount" And Checks(25) = False Then
                    SFilter = SFilter & " And IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100))"
                ElseIf T_NumRec = 41 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Discount" And Checks(25) = True Then
                    SFilter = SFilter & " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS(Bak) END"
                ElseIf T_NumRec = 41 And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) And Field_List.Items(i) = "Discount" And Checks(25) = False Then
                    SFilter = SFilter & " And CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END"
                ElseIf T_NumRec = 42 And DatabaseType = DatabaseTypes.Access And Field_List.Items(i) = "Discount" Then
                    ' For 42, Discount is Rased minus STable2.SPayment when the payment is
                    ' smaller, otherwise Rased itself: Rased 200 with SPayment 150 gives 50, with
                    ' SPayment 250 gives 200.
                    SFilter = SFilter & " And IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, [Rased])"
                ElseIf T_NumRec = 42 And DatabaseType <> DatabaseTypes.Access And Field_List.Items(i) = "Discount" Then
                    ' The test against Access lets this CASE form serve every other backend, not
                    ' just SQL Server and MySQL.
                    SFilter = SFilter & " And CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE [Rased] END"

                ElseIf T_NumRec = 50 Then
                    ' Record set 50 names already carry a table prefix, so they are written bare;
                    ' one pair of brackets around ACC_B.Money would make the dot part of a single
                    ' name.
                    SFilter = SFilter & " And " & Field_List.Items(i)
                Else
                    ' Every other field is a plain column name and is wrapped in brackets.
                    SFilter = SFilter & " And [" & Field_List.Items(i) & "]"
                End If
                'Numric Values
                If Types_List.Items(i) = "N" Then
                    ' Numeric values go in unquoted after Val, which reads the leading number and
                    ' ignores the rest: '12.5' gives 12.5 and 'abc' gives 0.
                    Field = Val(Value_List.Items(i))
                Else
                    'Date Values
                    If (Types_List.Items(i) = "D") And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) Then
                        ' Dates are formatted with R_Date and quoted with single quotes for SQL
                        ' Server and MySQL, and with # signs for Access below.
                        Field = "'" & Format(CDate(Value_List.Items(i)), R_Date) & "'"
                    ElseIf (Types_List.Items(i) = "D") And (DatabaseType = DatabaseTypes.Access) Then
                        Field = "#" & Format(CDate(Value_List.Items(i)), R_Date) & "#"
                        'Boolen Values
                    ElseIf (Types_List.Items(i) = "B") And (DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql) Then
                        ' Booleans become the text of CBool's result, quoted for SQL Server and
                        ' MySQL and written bare for Access, so 'True' and 'False' are the only
                        ' forms produced.
                        Field = "'" & CBool(Value_List.Items(i)) & "'"
                    ElseIf (Types_List.Items(i) = "B") And (DatabaseType = DatabaseTypes.Access) Then
                        Field = CBool(Value_List.Items(i))
                        'Like Values
                    ElseIf Equality_List.Items(i) = "يتضمن Like" Then
                        ' Reached for values no earlier branch formatted. The Like caption is only
                        ' offered for 'S' fields, and the value is escaped and wrapped in % on
                        ' both sides, so 'ab' gives ' And [Name] Like '%ab%'' and matches any text
                        ' containing it.
                        Field = "'%" & Escape_Text(Value_List.Items(i)) & "%'"
                        'else Values
                    Else
                        ' Other text values are escaped and single-quoted: ab'c becomes 'ab''c',
                        ' so the quote stays inside the literal.
                        Field = "'" & Escape_Text(Value_List.Items(i)) & "'"
                    End If
                End If

                ' Maps the stored caption back to an SQL operator; the seven captions must match
                ' the ones added by Load and List1_SelectedIndexChanged character for character,
                ' or no operator is appended.
                Select Case Equality_List.Items(i)
                    Case "يساوي =" : SFilter = SFilter & " = " & Field
                    Case "لا يساوي <>" : SFilter = SFilter & " <> " & Field
                    Case "أكبر >" : SFilter = SFilter & " > " & Field
                    Case "أصغر <" : SFilter = SFilter & " < " & Field
                    Case "أكبر أو يساوي >=" : SFilter = SFilter & " >= " & Field
                    Case "أصغر أو يساوي <=" : SFilter = SFilter & " <= " & Field
                    Case "يتضمن Like" : SFilter = SFilter & " Like " & Field
                End Select
            End If
        Next

        ' The MySQL conversion runs once over the finished string, after every clause, including
        ' the bracketed ones written by MySQL branches above, has been appended.
        If DatabaseType = DatabaseTypes.MySql Then SFilter = Replace_MySql(SFilter)
        ' SFilter and PassGo are final before the form closes.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns a stored value into text that can sit inside a single-quoted literal: each single
    ''' quote is doubled, and for MySQL each backslash is doubled first. a\b' becomes a\\b'' on
    ''' MySQL and a\b'' elsewhere.
    ''' </summary>
    Private Function Escape_Text(ByVal Value As Object) As String
        Dim S As String = CStr(Value)
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Closes without touching SFilter; PassGo keeps the False that Load set.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Filters keystrokes in Text1 by the selected field's type code. With no selection, Items(-1)
    ''' throws, since this handler has no On Error statement.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ' For 'N' fields only backspace (8), minus (45), period (46) and the digits 48 to 57
            ' get through; marking a key Handled discards it, so typing 12a5 leaves 125.
            If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        Else
            ' For any other type only the single quote is blocked; Escape_Text still doubles
            ' quotes that reach Value_List by other routes, such as List2 choices.
            If e.KeyChar = "'" Then e.Handled = True
        End If
    End Sub
End Class
