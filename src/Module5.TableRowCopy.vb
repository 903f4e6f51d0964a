Partial Module Module5
    ''' <summary>
    ''' Copies row X (a zero-based index into DS.Tables(S).Rows) into a new record of TDataRc, one
    ''' named field at a time, and then saves it. TDataRc must already be open and accept new
    ''' records. Its field names must match the column names of table S, because each line reads and
    ''' writes the same name.
    ''' </summary>
    Private Sub Add_To_Temp(ByVal X As Integer, ByVal S As String)
        ' Any failing statement stops the copy. This covers a column missing on either side, an X
        ' outside 0 to Rows.Count - 1, or a value the target field refuses. The pending record is
        ' then cancelled and the error is raised to the caller, so no partly filled or empty
        ' record is sent to the store.
        Dim Adding As Boolean = False
        ' The handler is armed before AddNew, so a failure in AddNew itself, such as a recordset
        ' that is closed or does not allow adding, also goes to Add_Failed. At that point Adding
        ' is still False, so the handler throws without calling CancelUpdate on a record that was
        ' never opened.
        On Error GoTo Add_Failed
        ' AddNew comes before the Select so that every path ends at the Update below. That
        ' includes an S that matches no case, because there is no Case Else. Such an S still adds
        ' a record, but no field of it is copied from DS.
        TDataRc.AddNew()
        ' Adding is set only once AddNew has returned, so it is True exactly when there is a
        ' pending record for the handler to cancel. It is never set back to False. After a
        ' successful Update, Exit Sub leaves before the handler could read it.
        Adding = True
        ' S selects both the source table in DS and the list of fields to copy, and it must equal
        ' one of the labels below. A column added to a table is copied only once a line for it is
        ' added to that table's case. A column name that differs by even one letter stops the copy
        ' with an error.
        Select Case S
            ' ACC_A copies 52 columns, counting the Date line that follows the comment below. When
            ' the export calls this case, DS holds only the ACC_A rows read with Tools false, and
            ' X runs from 0 to the row count less one, so each call copies exactly one of those
            ' rows.
            Case "ACC_A"
                ' Every value is passed as text through ToString. A DBNull column becomes an empty
                ' string, not a null. Numbers and dates take their current-culture text form. The
                ' type of the target field then decides whether the string is accepted; a rejected
                ' one stops the copy with an error.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("CodeR").Value = DS.Tables(S).Rows(X).Item("CodeR").ToString
                TDataRc.Fields("NameR").Value = DS.Tables(S).Rows(X).Item("NameR").ToString
                TDataRc.Fields("Mos").Value = DS.Tables(S).Rows(X).Item("Mos").ToString
                TDataRc.Fields("NoName").Value = DS.Tables(S).Rows(X).Item("NoName").ToString
                TDataRc.Fields("SNoName").Value = DS.Tables(S).Rows(X).Item("SNoName").ToString
                ' Many columns come in pairs whose second name adds a final E, such as SNoName and
                ' SNoNameE here. Each member of a pair has its own line in each case, so one can
                ' be copied without the other, and a new pair needs two lines.
                TDataRc.Fields("SNoNameE").Value = DS.Tables(S).Rows(X).Item("SNoNameE").ToString
                TDataRc.Fields("NameKh").Value = DS.Tables(S).Rows(X).Item("NameKh").ToString
                TDataRc.Fields("NameKhE").Value = DS.Tables(S).Rows(X).Item("NameKhE").ToString
                TDataRc.Fields("Maden").Value = DS.Tables(S).Rows(X).Item("Maden").ToString
                TDataRc.Fields("Daen").Value = DS.Tables(S).Rows(X).Item("Daen").ToString
                TDataRc.Fields("Sol").Value = DS.Tables(S).Rows(X).Item("Sol").ToString
                TDataRc.Fields("Bak").Value = DS.Tables(S).Rows(X).Item("Bak").ToString
                TDataRc.Fields("Rased").Value = DS.Tables(S).Rows(X).Item("Rased").ToString
                TDataRc.Fields("SRased").Value = DS.Tables(S).Rows(X).Item("SRased").ToString
                TDataRc.Fields("SRasedE").Value = DS.Tables(S).Rows(X).Item("SRasedE").ToString
                ' A numeric value goes through ToString with the current culture. For example,
                ' 1234.5 is written as "1234.5" where the decimal separator is a point, and as
                ' "1234,5" where it is a comma. What the target field stores then depends on how
                ' it converts that text.
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("Kind").Value = DS.Tables(S).Rows(X).Item("Kind").ToString
                TDataRc.Fields("KindE").Value = DS.Tables(S).Rows(X).Item("KindE").ToString
                TDataRc.Fields("KindR").Value = DS.Tables(S).Rows(X).Item("KindR").ToString
                ' If this column holds a DateTime, it is written as culture-formatted text.
                ' Reading it back then depends on the store accepting that same format.
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                ' This contact block recurs in ACC_B, which copies it without EMail and Web, and
                ' in Phones, which copies it without Identity. Each case lists the block on its
                ' own, so a new contact column needs a line in every case that should copy it.
                TDataRc.Fields("Nationality").Value = DS.Tables(S).Rows(X).Item("Nationality").ToString
                TDataRc.Fields("Phone1").Value = DS.Tables(S).Rows(X).Item("Phone1").ToString
                TDataRc.Fields("Phone2").Value = DS.Tables(S).Rows(X).Item("Phone2").ToString
                TDataRc.Fields("Phone3").Value = DS.Tables(S).Rows(X).Item("Phone3").ToString
                TDataRc.Fields("Fax").Value = DS.Tables(S).Rows(X).Item("Fax").ToString
                TDataRc.Fields("Identity").Value = DS.Tables(S).Rows(X).Item("Identity").ToString
                TDataRc.Fields("EMail").Value = DS.Tables(S).Rows(X).Item("EMail").ToString
                TDataRc.Fields("Web").Value = DS.Tables(S).Rows(X).Item("Web").ToString
                TDataRc.Fields("Addr1").Value = DS.Tables(S).Rows(X).Item("Addr1").ToString
                TDataRc.Fields("Addr2").Value = DS.Tables(S).Rows(X).Item("Addr2").ToString
                TDataRc.Fields("Addr3").Value = DS.Tables(S).Rows(X).Item("Addr3").ToString
                TDataRc.Fields("Addr4").Value = DS.Tables(S).Rows(X).Item("Addr4").ToString
                TDataRc.Fields("Addr5").Value = DS.Tables(S).Rows(X).Item("Addr5").ToString
                TDataRc.Fields("Addr6").Value = DS.Tables(S).Rows(X).Item("Addr6").ToString
                TDataRc.Fields("TSale").Value = DS.Tables(S).Rows(X).Item("TSale").ToString
                TDataRc.Fields("TSaleE").Value = DS.Tables(S).Rows(X).Item("TSaleE").ToString
                TDataRc.Fields("Discount").Value = DS.Tables(S).Rows(X).Item("Discount").ToString
                TDataRc.Fields("Gift").Value = DS.Tables(S).Rows(X).Item("Gift").ToString
                TDataRc.Fields("TPay").Value = DS.Tables(S).Rows(X).Item("TPay").ToString
                TDataRc.Fields("TPayE").Value = DS.Tables(S).Rows(X).Item("TPayE").ToString
                TDataRc.Fields("Day").Value = DS.Tables(S).Rows(X).Item("Day").ToString
                TDataRc.Fields("PayPer").Value = DS.Tables(S).Rows(X).Item("PayPer").ToString
                ' SP is copied as it stands. The export filters and flags ACC_A on Tools, not SP,
                ' so SP reaches the export file with whatever value the source row holds.
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                ' Rows from the export reach this line only when Tools is false, so this writes
                ' the text of a false value. The source rows get Tools set only after the loop
                ' over the whole table ends, and nothing carries that later value into the export
                ' file.
                TDataRc.Fields("Tools").Value = DS.Tables(S).Rows(X).Item("Tools").ToString
                TDataRc.Fields("SSelect").Value = DS.Tables(S).Rows(X).Item("SSelect").ToString
                ' UserName and LastDate end most cases. ACC_E, ACC_T, Emp_C, Emp_Users, List,
                ' Others, Panel, Stock_B, Stock_C, Stock_D, Stock_G, Stock_I, Stock_J and Stock_M
                ' copy neither. Constants and Users copy UserName only.
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                ' If LastDate holds a DateTime, its plain ToString gives the culture's short date
                ' followed by its long time. The time part therefore travels with the date, as
                ' long as the target field accepts that combined text.
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' This case lists a subset of the ACC_A columns plus FRased and Allow, which ACC_A
            ' does not copy.
            Case "ACC_B"
                ' ACC_B copies 36 columns. In the export, its rows were read with SP false and
                ' Allow = 0, so both reach the export file with those read values; Allow, for
                ' example, is written as the text "0". The SP flag that follows the loop is set in
                ' the source only.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("CodeR").Value = DS.Tables(S).Rows(X).Item("CodeR").ToString
                TDataRc.Fields("NameR").Value = DS.Tables(S).Rows(X).Item("NameR").ToString
                TDataRc.Fields("Mos").Value = DS.Tables(S).Rows(X).Item("Mos").ToString
                TDataRc.Fields("NoName").Value = DS.Tables(S).Rows(X).Item("NoName").ToString
                TDataRc.Fields("SNoName").Value = DS.Tables(S).Rows(X).Item("SNoName").ToString
                TDataRc.Fields("SNoNameE").Value = DS.Tables(S).Rows(X).Item("SNoNameE").ToString
                TDataRc.Fields("Maden").Value = DS.Tables(S).Rows(X).Item("Maden").ToString
                TDataRc.Fields("Daen").Value = DS.Tables(S).Rows(X).Item("Daen").ToString
                TDataRc.Fields("Rased").Value = DS.Tables(S).Rows(X).Item("Rased").ToString
                TDataRc.Fields("SRased").Value = DS.Tables(S).Rows(X).Item("SRased").ToString
                TDataRc.Fields("SRasedE").Value = DS.Tables(S).Rows(X).Item("SRasedE").ToString
                TDataRc.Fields("FRased").Value = DS.Tables(S).Rows(X).Item("FRased").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("KindR").Value = DS.Tables(S).Rows(X).Item("KindR").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Nationality").Value = DS.Tables(S).Rows(X).Item("Nationality").ToString
                TDataRc.Fields("Phone1").Value = DS.Tables(S).Rows(X).Item("Phone1").ToString
                TDataRc.Fields("Phone2").Value = DS.Tables(S).Rows(X).Item("Phone2").ToString
                TDataRc.Fields("Phone3").Value = DS.Tables(S).Rows(X).Item("Phone3").ToString
                TDataRc.Fields("Fax").Value = DS.Tables(S).Rows(X).Item("Fax").ToString
                TDataRc.Fields("Identity").Value = DS.Tables(S).Rows(X).Item("Identity").ToString
                TDataRc.Fields("Addr1").Value = DS.Tables(S).Rows(X).Item("Addr1").ToString
                TDataRc.Fields("Addr2").Value = DS.Tables(S).Rows(X).Item("Addr2").ToString
                TDataRc.Fields("Addr3").Value = DS.Tables(S).Rows(X).Item("Addr3").ToString
                TDataRc.Fields("Addr4").Value = DS.Tables(S).Rows(X).Item("Addr4").ToString
                TDataRc.Fields("Addr5").Value = DS.Tables(S).Rows(X).Item("Addr5").ToString
                TDataRc.Fields("Addr6").Value = DS.Tables(S).Rows(X).Item("Addr6").ToString
                ' Allow appears in the export's ACC_B read filter and again in its flag condition.
                ' A change to how this column is named or typed therefore has to match both of
                ' those queries as well as this line.
                TDataRc.Fields("Allow").Value = DS.Tables(S).Rows(X).Item("Allow").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("SSelect").Value = DS.Tables(S).Rows(X).Item("SSelect").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' ACC_D copies 26 columns. SP, Send, SSend and SSendE are copied here and also in
            ' ACC_K, ACC_S, Stock_F and Stock_L, with Audit beside them in each. A column added to
            ' that group must be added to all five cases if all five are to copy it.
            Case "ACC_D"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                ' The culture-text rule for dates applies here as it does to ACC_A's Date. Day and
                ' month can swap places when the culture that writes the text and the culture that
                ' reads it order them differently.
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("NumB").Value = DS.Tables(S).Rows(X).Item("NumB").ToString
                TDataRc.Fields("NumRec").Value = DS.Tables(S).Rows(X).Item("NumRec").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("NoInvE").Value = DS.Tables(S).Rows(X).Item("NoInvE").ToString
                TDataRc.Fields("Maden").Value = DS.Tables(S).Rows(X).Item("Maden").ToString
                TDataRc.Fields("Daen").Value = DS.Tables(S).Rows(X).Item("Daen").ToString
                TDataRc.Fields("Betwen").Value = DS.Tables(S).Rows(X).Item("Betwen").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NumCodeD").Value = DS.Tables(S).Rows(X).Item("NumCodeD").ToString
                TDataRc.Fields("CodeD").Value = DS.Tables(S).Rows(X).Item("CodeD").ToString
                TDataRc.Fields("NameD").Value = DS.Tables(S).Rows(X).Item("NameD").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Abeer").Value = DS.Tables(S).Rows(X).Item("Abeer").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("Send").Value = DS.Tables(S).Rows(X).Item("Send").ToString
                TDataRc.Fields("SSend").Value = DS.Tables(S).Rows(X).Item("SSend").ToString
                TDataRc.Fields("SSendE").Value = DS.Tables(S).Rows(X).Item("SSendE").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' No UserName or LastDate column is copied for this table.
            Case "ACC_E"
                ' ACC_E copies 21 columns. Number and Num are separate columns here, as they are
                ' in ACC_T, Stock_G, Stock_I and Stock_M. Each is read and written under its own
                ' name, so neither stands in for the other.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Maden").Value = DS.Tables(S).Rows(X).Item("Maden").ToString
                TDataRc.Fields("Daen").Value = DS.Tables(S).Rows(X).Item("Daen").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Abeer").Value = DS.Tables(S).Rows(X).Item("Abeer").ToString
                TDataRc.Fields("SNumInv").Value = DS.Tables(S).Rows(X).Item("SNumInv").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("SNumDoc").Value = DS.Tables(S).Rows(X).Item("SNumDoc").ToString
                TDataRc.Fields("NumDoc").Value = DS.Tables(S).Rows(X).Item("NumDoc").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                ' NCustomer, CCode and Customer are copied together here and in ACC_K, Emp_A,
                ' Emp_C, Stock_F and Stock_L. Stock_J copies CCode alone.
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
            ' This case has the longest ACC list. NumInv and SNumInv come near the end and SAmount
            ' comes last; their position has no effect on the saved record, since nothing is
            ' written until Update.
            Case "ACC_K"
                ' ACC_K copies 49 columns. FDate through EmDate are six separate lines, and each
                ' takes the same ToString text form as any other value, so a null in any of them
                ' is written as an empty string.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("NumB").Value = DS.Tables(S).Rows(X).Item("NumB").ToString
                TDataRc.Fields("NumDoc").Value = DS.Tables(S).Rows(X).Item("NumDoc").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("NoInvE").Value = DS.Tables(S).Rows(X).Item("NoInvE").ToString
                TDataRc.Fields("FDate").Value = DS.Tables(S).Rows(X).Item("FDate").ToString
                TDataRc.Fields("TDate").Value = DS.Tables(S).Rows(X).Item("TDate").ToString
                TDataRc.Fields("PDate").Value = DS.Tables(S).Rows(X).Item("PDate").ToString
                TDataRc.Fields("RDate").Value = DS.Tables(S).Rows(X).Item("RDate").ToString
                TDataRc.Fields("EnDate").Value = DS.Tables(S).Rows(X).Item("EnDate").ToString
                TDataRc.Fields("EmDate").Value = DS.Tables(S).Rows(X).Item("EmDate").ToString
                ' NumRec1 to NumRec5 are written out as five lines with no loop. A sixth needs its
                ' own line, and a source table missing any of the five names stops the copy at
                ' that line.
                TDataRc.Fields("NumRec1").Value = DS.Tables(S).Rows(X).Item("NumRec1").ToString
                TDataRc.Fields("NumRec2").Value = DS.Tables(S).Rows(X).Item("NumRec2").ToString
                TDataRc.Fields("NumRec3").Value = DS.Tables(S).Rows(X).Item("NumRec3").ToString
                TDataRc.Fields("NumRec4").Value = DS.Tables(S).Rows(X).Item("NumRec4").ToString
                TDataRc.Fields("NumRec5").Value = DS.Tables(S).Rows(X).Item("NumRec5").ToString
                TDataRc.Fields("Part1").Value = DS.Tables(S).Rows(X).Item("Part1").ToString
                TDataRc.Fields("Amount").Value = DS.Tables(S).Rows(X).Item("Amount").ToString
                TDataRc.Fields("SolPay").Value = DS.Tables(S).Rows(X).Item("SolPay").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                ' The NumCode, Code and Name triples run from 1 to 3 here, from 1 to 2 in ACC_S
                ' and from 1 to 3 in Emp_B. Each case fixes its own count, so widening one does
                ' not widen the others.
                TDataRc.Fields("NumCode1").Value = DS.Tables(S).Rows(X).Item("NumCode1").ToString
                TDataRc.Fields("Code1").Value = DS.Tables(S).Rows(X).Item("Code1").ToString
                TDataRc.Fields("Name1").Value = DS.Tables(S).Rows(X).Item("Name1").ToString
                TDataRc.Fields("NumCode2").Value = DS.Tables(S).Rows(X).Item("NumCode2").ToString
                TDataRc.Fields("Code2").Value = DS.Tables(S).Rows(X).Item("Code2").ToString
                TDataRc.Fields("Name2").Value = DS.Tables(S).Rows(X).Item("Name2").ToString
                TDataRc.Fields("NumCode3").Value = DS.Tables(S).Rows(X).Item("NumCode3").ToString
                TDataRc.Fields("Code3").Value = DS.Tables(S).Rows(X).Item("Code3").ToString
                TDataRc.Fields("Name3").Value = DS.Tables(S).Rows(X).Item("Name3").ToString
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("TypeInv").Value = DS.Tables(S).Rows(X).Item("TypeInv").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("SNumInv").Value = DS.Tables(S).Rows(X).Item("SNumInv").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("Send").Value = DS.Tables(S).Rows(X).Item("Send").ToString
                TDataRc.Fields("SSend").Value = DS.Tables(S).Rows(X).Item("SSend").ToString
                TDataRc.Fields("SSendE").Value = DS.Tables(S).Rows(X).Item("SSendE").ToString
                ' SPay and SPayE sit between the shared SP and Send group and UserName. ACC_K is
                ' the only case that copies them.
                TDataRc.Fields("SPay").Value = DS.Tables(S).Rows(X).Item("SPay").ToString
                TDataRc.Fields("SPayE").Value = DS.Tables(S).Rows(X).Item("SPayE").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
                TDataRc.Fields("SAmount").Value = DS.Tables(S).Rows(X).Item("SAmount").ToString
            ' ACC_S copies 27 columns, among them CodeInv, which Stock_F also copies. The export's
            ' CodeInv >= 8 filter applies only to its Stock_F read, and nothing in this case
            ' checks the value.
            Case "ACC_S"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("NumB").Value = DS.Tables(S).Rows(X).Item("NumB").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("NumRec").Value = DS.Tables(S).Rows(X).Item("NumRec").ToString
                TDataRc.Fields("CodeInv").Value = DS.Tables(S).Rows(X).Item("CodeInv").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("NoInvE").Value = DS.Tables(S).Rows(X).Item("NoInvE").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc.Fields("NDoc").Value = DS.Tables(S).Rows(X).Item("NDoc").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NumCode1").Value = DS.Tables(S).Rows(X).Item("NumCode1").ToString
                TDataRc.Fields("Code1").Value = DS.Tables(S).Rows(X).Item("Code1").ToString
                TDataRc.Fields("Name1").Value = DS.Tables(S).Rows(X).Item("Name1").ToString
                TDataRc.Fields("NumCode2").Value = DS.Tables(S).Rows(X).Item("NumCode2").ToString
                TDataRc.Fields("Code2").Value = DS.Tables(S).Rows(X).Item("Code2").ToString
                TDataRc.Fields("Name2").Value = DS.Tables(S).Rows(X).Item("Name2").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("Send").Value = DS.Tables(S).Rows(X).Item("Send").ToString
                TDataRc.Fields("SSend").Value = DS.Tables(S).Rows(X).Item("SSend").ToString
                TDataRc.Fields("SSendE").Value = DS.Tables(S).Rows(X).Item("SSendE").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' ACC_T copies six columns: Number, Num, NumK, NumDoc, Amount and Note. Amount is also
            ' copied by ACC_K and Stock_I, in each case as text from ToString.
            Case "ACC_T"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc.Fields("NumK").Value = DS.Tables(S).Rows(X).Item("NumK").ToString
                TDataRc.Fields("NumDoc").Value = DS.Tables(S).Rows(X).Item("NumDoc").ToString
                TDataRc.Fields("Amount").Value = DS.Tables(S).Rows(X).Item("Amount").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
            ' Only four columns are copied for this table.
            Case "ACC_X"
                ' The export copies ACC_X whenever Check2 is set. Its read has no filter and no
                ' flag is written afterwards, so every run writes all current ACC_X rows into the
                ' new export file.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' ACC_Y copies nine columns. PMoney sits between RMoney and SolM, and SolN and SolO
            ' come after SolM. No other case copies those three.
            Case "ACC_Y"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("PMoney").Value = DS.Tables(S).Rows(X).Item("PMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("SolN").Value = DS.Tables(S).Rows(X).Item("SolN").ToString
                TDataRc.Fields("SolO").Value = DS.Tables(S).Rows(X).Item("SolO").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' ACC_Z copies four columns: Number, Ras, UserName and LastDate. In the export, it is
            ' read in full after ACC_X, and DS.Clear empties its rows before the next table is
            ' read.
            Case "ACC_Z"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Ras").Value = DS.Tables(S).Rows(X).Item("Ras").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Besides the Check loop, this case copies Code1 to Code14, Name1 to Name14 and
            ' NumCode1 to NumCode14 as separate lines. A fifteenth entry needs a line for each of
            ' the three. No LastDate column is copied here.
            Case "Constants"
                ' Constants copies 97 values for one row: Number, 40 Check columns, eight named
                ' columns, 14 sets of Code, Name and NumCode, UserName, Title1 to Title3, Digits
                ' and SDataBase. A failed lookup in any of them cancels the whole row.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                For I As Integer = 0 To 39
                    ' This builds Check0 to Check39, 40 columns in all, with no zero padding
                    ' (Check5, not Check05). Both the DS table and the recordset must use that
                    ' exact form.
                    TDataRc.Fields("Check" & I).Value = DS.Tables(S).Rows(X).Item("Check" & I).ToString
                Next I
                TDataRc.Fields("Stock").Value = DS.Tables(S).Rows(X).Item("Stock").ToString
                TDataRc.Fields("SGroup").Value = DS.Tables(S).Rows(X).Item("SGroup").ToString
                ' Kind is also copied by ACC_A, alongside KindE and KindR there. Constants copies
                ' Kind alone, and ACC_B copies only KindR.
                TDataRc.Fields("Kind").Value = DS.Tables(S).Rows(X).Item("Kind").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("SalePrice").Value = DS.Tables(S).Rows(X).Item("SalePrice").ToString
                TDataRc.Fields("SalePriceE").Value = DS.Tables(S).Rows(X).Item("SalePriceE").ToString
                TDataRc.Fields("PurPrice").Value = DS.Tables(S).Rows(X).Item("PurPrice").ToString
                TDataRc.Fields("PurPriceE").Value = DS.Tables(S).Rows(X).Item("PurPriceE").ToString
                TDataRc.Fields("Code1").Value = DS.Tables(S).Rows(X).Item("Code1").ToString
                TDataRc.Fields("Name1").Value = DS.Tables(S).Rows(X).Item("Name1").ToString
                TDataRc.Fields("Code2").Value = DS.Tables(S).Rows(X).Item("Code2").ToString
                TDataRc.Fields("Name2").Value = DS.Tables(S).Rows(X).Item("Name2").ToString
                TDataRc.Fields("Code3").Value = DS.Tables(S).Rows(X).Item("Code3").ToString
                TDataRc.Fields("Name3").Value = DS.Tables(S).Rows(X).Item("Name3").ToString
                TDataRc.Fields("Code4").Value = DS.Tables(S).Rows(X).Item("Code4").ToString
                TDataRc.Fields("Name4").Value = DS.Tables(S).Rows(X).Item("Name4").ToString
                TDataRc.Fields("Code5").Value = DS.Tables(S).Rows(X).Item("Code5").ToString
                TDataRc.Fields("Name5").Value = DS.Tables(S).Rows(X).Item("Name5").ToString
                TDataRc.Fields("Code6").Value = DS.Tables(S).Rows(X).Item("Code6").ToString
                TDataRc.Fields("Name6").Value = DS.Tables(S).Rows(X).Item("Name6").ToString
                TDataRc.Fields("Code7").Value = DS.Tables(S).Rows(X).Item("Code7").ToString
                TDataRc.Fields("Name7").Value = DS.Tables(S).Rows(X).Item("Name7").ToString
                TDataRc.Fields("Code8").Value = DS.Tables(S).Rows(X).Item("Code8").ToString
                TDataRc.Fields("Name8").Value = DS.Tables(S).Rows(X).Item("Name8").ToString
                TDataRc.Fields("Code9").Value = DS.Tables(S).Rows(X).Item("Code9").ToString
                TDataRc.Fields("Name9").Value = DS.Tables(S).Rows(X).Item("Name9").ToString
                TDataRc.Fields("Code10").Value = DS.Tables(S).Rows(X).Item("Code10").ToString
                TDataRc.Fields("Name10").Value = DS.Tables(S).Rows(X).Item("Name10").ToString
                TDataRc.Fields("Code11").Value = DS.Tables(S).Rows(X).Item("Code11").ToString
                TDataRc.Fields("Name11").Value = DS.Tables(S).Rows(X).Item("Name11").ToString
                TDataRc.Fields("Code12").Value = DS.Tables(S).Rows(X).Item("Code12").ToString
                TDataRc.Fields("Name12").Value = DS.Tables(S).Rows(X).Item("Name12").ToString
                TDataRc.Fields("Code13").Value = DS.Tables(S).Rows(X).Item("Code13").ToString
                TDataRc.Fields("Name13").Value = DS.Tables(S).Rows(X).Item("Name13").ToString
                TDataRc.Fields("Code14").Value = DS.Tables(S).Rows(X).Item("Code14").ToString
                TDataRc.Fields("Name14").Value = DS.Tables(S).Rows(X).Item("Name14").ToString
                ' The NumCode columns are listed here apart from their Code and Name pairs above,
                ' unlike the ACC and Emp cases, which keep NumCode, Code and Name together.
                TDataRc.Fields("NumCode1").Value = DS.Tables(S).Rows(X).Item("NumCode1").ToString
                TDataRc.Fields("NumCode2").Value = DS.Tables(S).Rows(X).Item("NumCode2").ToString
                TDataRc.Fields("NumCode3").Value = DS.Tables(S).Rows(X).Item("NumCode3").ToString
                TDataRc.Fields("NumCode4").Value = DS.Tables(S).Rows(X).Item("NumCode4").ToString
                TDataRc.Fields("NumCode5").Value = DS.Tables(S).Rows(X).Item("NumCode5").ToString
                TDataRc.Fields("NumCode6").Value = DS.Tables(S).Rows(X).Item("NumCode6").ToString
                TDataRc.Fields("NumCode7").Value = DS.Tables(S).Rows(X).Item("NumCode7").ToString
                TDataRc.Fields("NumCode8").Value = DS.Tables(S).Rows(X).Item("NumCode8").ToString
                TDataRc.Fields("NumCode9").Value = DS.Tables(S).Rows(X).Item("NumCode9").ToString
                TDataRc.Fields("NumCode10").Value = DS.Tables(S).Rows(X).Item("NumCode10").ToString
                TDataRc.Fields("NumCode11").Value = DS.Tables(S).Rows(X).Item("NumCode11").ToString
                TDataRc.Fields("NumCode12").Value = DS.Tables(S).Rows(X).Item("NumCode12").ToString
                TDataRc.Fields("NumCode13").Value = DS.Tables(S).Rows(X).Item("NumCode13").ToString
                TDataRc.Fields("NumCode14").Value = DS.Tables(S).Rows(X).Item("NumCode14").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("Title1").Value = DS.Tables(S).Rows(X).Item("Title1").ToString
                TDataRc.Fields("Title2").Value = DS.Tables(S).Rows(X).Item("Title2").ToString
                TDataRc.Fields("Title3").Value = DS.Tables(S).Rows(X).Item("Title3").ToString
                TDataRc.Fields("Digits").Value = DS.Tables(S).Rows(X).Item("Digits").ToString
                TDataRc.Fields("SDataBase").Value = DS.Tables(S).Rows(X).Item("SDataBase").ToString
            ' Shift, Hour1, Hour2, Times and Hours also appear in Emp_S. The names must stay the
            ' same in both tables if rows are compared across them.
            Case "Emp_A"
                ' Emp_A copies 18 columns. Times and Hours appear unsuffixed and again with 1 and
                ' with 2, six separate columns in all, and each must exist under exactly these
                ' names on both sides.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("Hour1").Value = DS.Tables(S).Rows(X).Item("Hour1").ToString
                TDataRc.Fields("Hour2").Value = DS.Tables(S).Rows(X).Item("Hour2").ToString
                TDataRc.Fields("Times").Value = DS.Tables(S).Rows(X).Item("Times").ToString
                TDataRc.Fields("Hours").Value = DS.Tables(S).Rows(X).Item("Hours").ToString
                TDataRc.Fields("Times1").Value = DS.Tables(S).Rows(X).Item("Times1").ToString
                TDataRc.Fields("Hours1").Value = DS.Tables(S).Rows(X).Item("Hours1").ToString
                TDataRc.Fields("Times2").Value = DS.Tables(S).Rows(X).Item("Times2").ToString
                TDataRc.Fields("Hours2").Value = DS.Tables(S).Rows(X).Item("Hours2").ToString
                TDataRc.Fields("Shift").Value = DS.Tables(S).Rows(X).Item("Shift").ToString
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Emp_B copies 23 columns: eleven leading columns from Number to SPaid, then three
            ' NumCode, Code and Name triples, then Note, UserName and LastDate. SPaid is also
            ' copied by Emp_C.
            Case "Emp_B"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("NumRec1").Value = DS.Tables(S).Rows(X).Item("NumRec1").ToString
                TDataRc.Fields("NumRec2").Value = DS.Tables(S).Rows(X).Item("NumRec2").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("SQty").Value = DS.Tables(S).Rows(X).Item("SQty").ToString
                TDataRc.Fields("SMonth").Value = DS.Tables(S).Rows(X).Item("SMonth").ToString
                TDataRc.Fields("SWeek").Value = DS.Tables(S).Rows(X).Item("SWeek").ToString
                TDataRc.Fields("SYear").Value = DS.Tables(S).Rows(X).Item("SYear").ToString
                TDataRc.Fields("SSum").Value = DS.Tables(S).Rows(X).Item("SSum").ToString
                TDataRc.Fields("SPaid").Value = DS.Tables(S).Rows(X).Item("SPaid").ToString
                TDataRc.Fields("NumCode1").Value = DS.Tables(S).Rows(X).Item("NumCode1").ToString
                TDataRc.Fields("Code1").Value = DS.Tables(S).Rows(X).Item("Code1").ToString
                TDataRc.Fields("Name1").Value = DS.Tables(S).Rows(X).Item("Name1").ToString
                TDataRc.Fields("NumCode2").Value = DS.Tables(S).Rows(X).Item("NumCode2").ToString
                TDataRc.Fields("Code2").Value = DS.Tables(S).Rows(X).Item("Code2").ToString
                TDataRc.Fields("Name2").Value = DS.Tables(S).Rows(X).Item("Name2").ToString
                TDataRc.Fields("NumCode3").Value = DS.Tables(S).Rows(X).Item("NumCode3").ToString
                TDataRc.Fields("Code3").Value = DS.Tables(S).Rows(X).Item("Code3").ToString
                TDataRc.Fields("Name3").Value = DS.Tables(S).Rows(X).Item("Name3").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Emp_C copies 16 columns. Rased1 and Rased2 also appear in Stock_A and Stock_B.
            ' Because each case reads only its own DS table S, a shared name links nothing across
            ' tables in this code.
            Case "Emp_C"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("NumP").Value = DS.Tables(S).Rows(X).Item("NumP").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("SRate").Value = DS.Tables(S).Rows(X).Item("SRate").ToString
                TDataRc.Fields("SHour").Value = DS.Tables(S).Rows(X).Item("SHour").ToString
                TDataRc.Fields("SPaid").Value = DS.Tables(S).Rows(X).Item("SPaid").ToString
                TDataRc.Fields("Wages").Value = DS.Tables(S).Rows(X).Item("Wages").ToString
                TDataRc.Fields("Extra").Value = DS.Tables(S).Rows(X).Item("Extra").ToString
                TDataRc.Fields("Rased1").Value = DS.Tables(S).Rows(X).Item("Rased1").ToString
                TDataRc.Fields("Rased2").Value = DS.Tables(S).Rows(X).Item("Rased2").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
            ' Emp_S copies 11 columns, among them Rate1 and Rate2, which no other case copies.
            Case "Emp_S"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Shift").Value = DS.Tables(S).Rows(X).Item("Shift").ToString
                TDataRc.Fields("Hour1").Value = DS.Tables(S).Rows(X).Item("Hour1").ToString
                TDataRc.Fields("Hour2").Value = DS.Tables(S).Rows(X).Item("Hour2").ToString
                TDataRc.Fields("Times").Value = DS.Tables(S).Rows(X).Item("Times").ToString
                TDataRc.Fields("Hours").Value = DS.Tables(S).Rows(X).Item("Hours").ToString
                TDataRc.Fields("Rate1").Value = DS.Tables(S).Rows(X).Item("Rate1").ToString
                TDataRc.Fields("Rate2").Value = DS.Tables(S).Rows(X).Item("Rate2").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Only Number and U1 to U100 are copied for this table; it copies no UserName or
            ' LastDate.
            Case "Emp_Users"
                ' Number is the only named column here, and the loop below adds 100 more, so each
                ' row copies 101 values. If either side lacks any U column up to U100, the copy
                ' stops at that name and the whole row is cancelled.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                For I As Integer = 1 To 100
                    ' Str puts a leading space before a positive number, so Str(7) is " 7" and
                    ' Trim turns the name into "U7". Without Trim the name would be "U 7", and
                    ' every lookup in this loop would fail and stop the copy. This
                    ' copies U1 to U100.
                    TDataRc.Fields("U" & Trim(Str(I))).Value = DS.Tables(S).Rows(X).Item("U" & Trim(Str(I))).ToString
                Next I
            ' Employee copies 32 columns. It names the person with NameA and NameE, as Stock_A
            ' names its item, instead of the single Name column that several other cases use.
            Case "Employee"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Mos").Value = DS.Tables(S).Rows(X).Item("Mos").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("NameA").Value = DS.Tables(S).Rows(X).Item("NameA").ToString
                TDataRc.Fields("NameE").Value = DS.Tables(S).Rows(X).Item("NameE").ToString
                TDataRc.Fields("Salary").Value = DS.Tables(S).Rows(X).Item("Salary").ToString
                TDataRc.Fields("JobType").Value = DS.Tables(S).Rows(X).Item("JobType").ToString
                TDataRc.Fields("Nationality").Value = DS.Tables(S).Rows(X).Item("Nationality").ToString
                TDataRc.Fields("PassportNo").Value = DS.Tables(S).Rows(X).Item("PassportNo").ToString
                TDataRc.Fields("IDNumber").Value = DS.Tables(S).Rows(X).Item("IDNumber").ToString
                TDataRc.Fields("ResidentFileNo").Value = DS.Tables(S).Rows(X).Item("ResidentFileNo").ToString
                ' JoiningDate through IDExpiryDate are eight columns written as text by ToString.
                ' A null in any of them becomes an empty string, and the type of the target field
                ' decides whether that empty text is accepted.
                TDataRc.Fields("JoiningDate").Value = DS.Tables(S).Rows(X).Item("JoiningDate").ToString
                TDataRc.Fields("LeavingDate").Value = DS.Tables(S).Rows(X).Item("LeavingDate").ToString
                TDataRc.Fields("PassportIssueDate").Value = DS.Tables(S).Rows(X).Item("PassportIssueDate").ToString
                TDataRc.Fields("PassportExpiryDate").Value = DS.Tables(S).Rows(X).Item("PassportExpiryDate").ToString
                TDataRc.Fields("ResidentIssueDate").Value = DS.Tables(S).Rows(X).Item("ResidentIssueDate").ToString
                TDataRc.Fields("ResidentExpiryDate").Value = DS.Tables(S).Rows(X).Item("ResidentExpiryDate").ToString
                TDataRc.Fields("IDIssueDate").Value = DS.Tables(S).Rows(X).Item("IDIssueDate").ToString
                TDataRc.Fields("IDExpiryDate").Value = DS.Tables(S).Rows(X).Item("IDExpiryDate").ToString
                ' This table uses Notes, not Note as the other tables do, so the name must stay as
                ' written.
                TDataRc.Fields("Notes").Value = DS.Tables(S).Rows(X).Item("Notes").ToString
                ' Text01 to Text10 are written out one per line with two-digit names, unlike the
                ' unpadded Check and U loops. Others uses the same form and goes on to Text20.
                TDataRc.Fields("Text01").Value = DS.Tables(S).Rows(X).Item("Text01").ToString
                TDataRc.Fields("Text02").Value = DS.Tables(S).Rows(X).Item("Text02").ToString
                TDataRc.Fields("Text03").Value = DS.Tables(S).Rows(X).Item("Text03").ToString
                TDataRc.Fields("Text04").Value = DS.Tables(S).Rows(X).Item("Text04").ToString
                TDataRc.Fields("Text05").Value = DS.Tables(S).Rows(X).Item("Text05").ToString
                TDataRc.Fields("Text06").Value = DS.Tables(S).Rows(X).Item("Text06").ToString
                TDataRc.Fields("Text07").Value = DS.Tables(S).Rows(X).Item("Text07").ToString
                TDataRc.Fields("Text08").Value = DS.Tables(S).Rows(X).Item("Text08").ToString
                TDataRc.Fields("Text09").Value = DS.Tables(S).Rows(X).Item("Text09").ToString
                TDataRc.Fields("Text10").Value = DS.Tables(S).Rows(X).Item("Text10").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' This table copies no Number column; Table_Number and Serial_Number are the first two
            ' values written.
            Case "List"
                ' List copies nine columns. Def_Field_Caption2 and Def_Field_Width are separate
                ' from Field_Caption2 and Field_Width, and this list has no Def_ column for
                ' Field_Caption1.
                TDataRc.Fields("Table_Number").Value = DS.Tables(S).Rows(X).Item("Table_Number").ToString
                TDataRc.Fields("Serial_Number").Value = DS.Tables(S).Rows(X).Item("Serial_Number").ToString
                TDataRc.Fields("Field_Name").Value = DS.Tables(S).Rows(X).Item("Field_Name").ToString
                TDataRc.Fields("Field_Caption1").Value = DS.Tables(S).Rows(X).Item("Field_Caption1").ToString
                TDataRc.Fields("Field_Caption2").Value = DS.Tables(S).Rows(X).Item("Field_Caption2").ToString
                TDataRc.Fields("Field_Width").Value = DS.Tables(S).Rows(X).Item("Field_Width").ToString
                TDataRc.Fields("Def_Field_Caption2").Value = DS.Tables(S).Rows(X).Item("Def_Field_Caption2").ToString
                TDataRc.Fields("Def_Field_Width").Value = DS.Tables(S).Rows(X).Item("Def_Field_Width").ToString
                TDataRc.Fields("Field_Type").Value = DS.Tables(S).Rows(X).Item("Field_Type").ToString
            ' Others copies 21 columns, Number and Text01 to Text20. Each name is written out, so
            ' a new Text column is copied only once a line for it is added here.
            Case "Others"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Text01").Value = DS.Tables(S).Rows(X).Item("Text01").ToString
                TDataRc.Fields("Text02").Value = DS.Tables(S).Rows(X).Item("Text02").ToString
                TDataRc.Fields("Text03").Value = DS.Tables(S).Rows(X).Item("Text03").ToString
                TDataRc.Fields("Text04").Value = DS.Tables(S).Rows(X).Item("Text04").ToString
                TDataRc.Fields("Text05").Value = DS.Tables(S).Rows(X).Item("Text05").ToString
                TDataRc.Fields("Text06").Value = DS.Tables(S).Rows(X).Item("Text06").ToString
                TDataRc.Fields("Text07").Value = DS.Tables(S).Rows(X).Item("Text07").ToString
                TDataRc.Fields("Text08").Value = DS.Tables(S).Rows(X).Item("Text08").ToString
                TDataRc.Fields("Text09").Value = DS.Tables(S).Rows(X).Item("Text09").ToString
                TDataRc.Fields("Text10").Value = DS.Tables(S).Rows(X).Item("Text10").ToString
                TDataRc.Fields("Text11").Value = DS.Tables(S).Rows(X).Item("Text11").ToString
                TDataRc.Fields("Text12").Value = DS.Tables(S).Rows(X).Item("Text12").ToString
                TDataRc.Fields("Text13").Value = DS.Tables(S).Rows(X).Item("Text13").ToString
                TDataRc.Fields("Text14").Value = DS.Tables(S).Rows(X).Item("Text14").ToString
                TDataRc.Fields("Text15").Value = DS.Tables(S).Rows(X).Item("Text15").ToString
                TDataRc.Fields("Text16").Value = DS.Tables(S).Rows(X).Item("Text16").ToString
                TDataRc.Fields("Text17").Value = DS.Tables(S).Rows(X).Item("Text17").ToString
                TDataRc.Fields("Text18").Value = DS.Tables(S).Rows(X).Item("Text18").ToString
                TDataRc.Fields("Text19").Value = DS.Tables(S).Rows(X).Item("Text19").ToString
                TDataRc.Fields("Text20").Value = DS.Tables(S).Rows(X).Item("Text20").ToString
            ' Panel copies six columns. SDesc is shared by name with Stock_I, and Alert and SAlert
            ' are two separate columns, each copied on its own line.
            Case "Panel"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("SDesc").Value = DS.Tables(S).Rows(X).Item("SDesc").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                TDataRc.Fields("Alert").Value = DS.Tables(S).Rows(X).Item("Alert").ToString
                TDataRc.Fields("SAlert").Value = DS.Tables(S).Rows(X).Item("SAlert").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
            ' Phones copies 29 columns. It has FirstName and LastName instead of a single Name,
            ' and Birthday, DateBegin and DateEnd, which take the culture text form if they hold
            ' date values.
            Case "Phones"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("FirstName").Value = DS.Tables(S).Rows(X).Item("FirstName").ToString
                TDataRc.Fields("LastName").Value = DS.Tables(S).Rows(X).Item("LastName").ToString
                TDataRc.Fields("Father").Value = DS.Tables(S).Rows(X).Item("Father").ToString
                TDataRc.Fields("Mother").Value = DS.Tables(S).Rows(X).Item("Mother").ToString
                ' Palce is used exactly as written on both sides. Stock_A copies a column named
                ' Place, and the two names are not interchangeable in these lookups.
                TDataRc.Fields("Palce").Value = DS.Tables(S).Rows(X).Item("Palce").ToString
                TDataRc.Fields("Birthday").Value = DS.Tables(S).Rows(X).Item("Birthday").ToString
                TDataRc.Fields("DateBegin").Value = DS.Tables(S).Rows(X).Item("DateBegin").ToString
                TDataRc.Fields("DateEnd").Value = DS.Tables(S).Rows(X).Item("DateEnd").ToString
                TDataRc.Fields("Nationality").Value = DS.Tables(S).Rows(X).Item("Nationality").ToString
                TDataRc.Fields("Phone1").Value = DS.Tables(S).Rows(X).Item("Phone1").ToString
                TDataRc.Fields("Phone2").Value = DS.Tables(S).Rows(X).Item("Phone2").ToString
                TDataRc.Fields("Phone3").Value = DS.Tables(S).Rows(X).Item("Phone3").ToString
                TDataRc.Fields("Fax").Value = DS.Tables(S).Rows(X).Item("Fax").ToString
                TDataRc.Fields("EMail").Value = DS.Tables(S).Rows(X).Item("EMail").ToString
                TDataRc.Fields("Web").Value = DS.Tables(S).Rows(X).Item("Web").ToString
                TDataRc.Fields("Addr1").Value = DS.Tables(S).Rows(X).Item("Addr1").ToString
                TDataRc.Fields("Addr2").Value = DS.Tables(S).Rows(X).Item("Addr2").ToString
                TDataRc.Fields("Addr3").Value = DS.Tables(S).Rows(X).Item("Addr3").ToString
                TDataRc.Fields("Addr4").Value = DS.Tables(S).Rows(X).Item("Addr4").ToString
                TDataRc.Fields("Addr5").Value = DS.Tables(S).Rows(X).Item("Addr5").ToString
                TDataRc.Fields("Addr6").Value = DS.Tables(S).Rows(X).Item("Addr6").ToString
                TDataRc.Fields("Job").Value = DS.Tables(S).Rows(X).Item("Job").ToString
                TDataRc.Fields("Mark").Value = DS.Tables(S).Rows(X).Item("Mark").ToString
                TDataRc.Fields("ByName").Value = DS.Tables(S).Rows(X).Item("ByName").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Stock_A copies 99 columns. In the export, its SP flag is set only after Stock_C has
            ' been copied. If the Stock_C copy fails, Stock_A rows already saved to the export
            ' file stay unflagged in the source and are read again by the next export.
            Case "Stock_A"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("NameA").Value = DS.Tables(S).Rows(X).Item("NameA").ToString
                TDataRc.Fields("NameE").Value = DS.Tables(S).Rows(X).Item("NameE").ToString
                TDataRc.Fields("NoPec").Value = DS.Tables(S).Rows(X).Item("NoPec").ToString
                TDataRc.Fields("NoPecE").Value = DS.Tables(S).Rows(X).Item("NoPecE").ToString
                TDataRc.Fields("Gather").Value = DS.Tables(S).Rows(X).Item("Gather").ToString
                TDataRc.Fields("FileName").Value = DS.Tables(S).Rows(X).Item("FileName").ToString
                TDataRc.Fields("GNum").Value = DS.Tables(S).Rows(X).Item("GNum").ToString
                TDataRc.Fields("GCode").Value = DS.Tables(S).Rows(X).Item("GCode").ToString
                TDataRc.Fields("SGroup").Value = DS.Tables(S).Rows(X).Item("SGroup").ToString
                TDataRc.Fields("Quality").Value = DS.Tables(S).Rows(X).Item("Quality").ToString
                TDataRc.Fields("Mensure").Value = DS.Tables(S).Rows(X).Item("Mensure").ToString
                TDataRc.Fields("Source").Value = DS.Tables(S).Rows(X).Item("Source").ToString
                TDataRc.Fields("Place").Value = DS.Tables(S).Rows(X).Item("Place").ToString
                TDataRc.Fields("Maker").Value = DS.Tables(S).Rows(X).Item("Maker").ToString
                TDataRc.Fields("Color").Value = DS.Tables(S).Rows(X).Item("Color").ToString
                TDataRc.Fields("Origin").Value = DS.Tables(S).Rows(X).Item("Origin").ToString
                TDataRc.Fields("Style").Value = DS.Tables(S).Rows(X).Item("Style").ToString
                TDataRc.Fields("Type1").Value = DS.Tables(S).Rows(X).Item("Type1").ToString
                TDataRc.Fields("Type2").Value = DS.Tables(S).Rows(X).Item("Type2").ToString
                TDataRc.Fields("Serial1").Value = DS.Tables(S).Rows(X).Item("Serial1").ToString
                TDataRc.Fields("Serial2").Value = DS.Tables(S).Rows(X).Item("Serial2").ToString
                TDataRc.Fields("NumType").Value = DS.Tables(S).Rows(X).Item("NumType").ToString
                TDataRc.Fields("DefType").Value = DS.Tables(S).Rows(X).Item("DefType").ToString
                TDataRc.Fields("NumLow").Value = DS.Tables(S).Rows(X).Item("NumLow").ToString
                TDataRc.Fields("NumHigh").Value = DS.Tables(S).Rows(X).Item("NumHigh").ToString
                TDataRc.Fields("FNum1").Value = DS.Tables(S).Rows(X).Item("FNum1").ToString
                TDataRc.Fields("FNum2").Value = DS.Tables(S).Rows(X).Item("FNum2").ToString
                TDataRc.Fields("NumIn1").Value = DS.Tables(S).Rows(X).Item("NumIn1").ToString
                TDataRc.Fields("NumIn2").Value = DS.Tables(S).Rows(X).Item("NumIn2").ToString
                TDataRc.Fields("NumOut1").Value = DS.Tables(S).Rows(X).Item("NumOut1").ToString
                TDataRc.Fields("NumOut2").Value = DS.Tables(S).Rows(X).Item("NumOut2").ToString
                TDataRc.Fields("NumNow1").Value = DS.Tables(S).Rows(X).Item("NumNow1").ToString
                TDataRc.Fields("NumNow2").Value = DS.Tables(S).Rows(X).Item("NumNow2").ToString
                TDataRc.Fields("UFNum1").Value = DS.Tables(S).Rows(X).Item("UFNum1").ToString
                TDataRc.Fields("UFNum2").Value = DS.Tables(S).Rows(X).Item("UFNum2").ToString
                TDataRc.Fields("UNumIn1").Value = DS.Tables(S).Rows(X).Item("UNumIn1").ToString
                TDataRc.Fields("UNumIn2").Value = DS.Tables(S).Rows(X).Item("UNumIn2").ToString
                TDataRc.Fields("UNumOut1").Value = DS.Tables(S).Rows(X).Item("UNumOut1").ToString
                TDataRc.Fields("UNumOut2").Value = DS.Tables(S).Rows(X).Item("UNumOut2").ToString
                TDataRc.Fields("UNumNow1").Value = DS.Tables(S).Rows(X).Item("UNumNow1").ToString
                TDataRc.Fields("UNumNow2").Value = DS.Tables(S).Rows(X).Item("UNumNow2").ToString
                TDataRc.Fields("NH").Value = DS.Tables(S).Rows(X).Item("NH").ToString
                ' VAT is copied here and by Stock_G, and Stock_F copies MVAT. Each goes through
                ' ToString, so its decimal separator follows the current culture.
                TDataRc.Fields("VAT").Value = DS.Tables(S).Rows(X).Item("VAT").ToString
                TDataRc.Fields("Gift").Value = DS.Tables(S).Rows(X).Item("Gift").ToString
                TDataRc.Fields("NumG").Value = DS.Tables(S).Rows(X).Item("NumG").ToString
                TDataRc.Fields("CodeG").Value = DS.Tables(S).Rows(X).Item("CodeG").ToString
                TDataRc.Fields("TypeG1").Value = DS.Tables(S).Rows(X).Item("TypeG1").ToString
                TDataRc.Fields("NumT").Value = DS.Tables(S).Rows(X).Item("NumT").ToString
                TDataRc.Fields("TypeG2").Value = DS.Tables(S).Rows(X).Item("TypeG2").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("NoTK").Value = DS.Tables(S).Rows(X).Item("NoTK").ToString
                TDataRc.Fields("NoTKE").Value = DS.Tables(S).Rows(X).Item("NoTKE").ToString
                ' The Pur columns are Pur01 to Pur06 and Pur11 to Pur16, twelve in all, followed
                ' by PurF11, PurF12, PurF21 and PurF22. The Sale columns repeat the 01 to 06 and
                ' 11 to 16 pattern. Stock_B copies the same names in the same order.
                TDataRc.Fields("Pur01").Value = DS.Tables(S).Rows(X).Item("Pur01").ToString
                TDataRc.Fields("Pur02").Value = DS.Tables(S).Rows(X).Item("Pur02").ToString
                TDataRc.Fields("Pur03").Value = DS.Tables(S).Rows(X).Item("Pur03").ToString
                TDataRc.Fields("Pur04").Value = DS.Tables(S).Rows(X).Item("Pur04").ToString
                TDataRc.Fields("Pur05").Value = DS.Tables(S).Rows(X).Item("Pur05").ToString
                TDataRc.Fields("Pur06").Value = DS.Tables(S).Rows(X).Item("Pur06").ToString
                TDataRc.Fields("Pur11").Value = DS.Tables(S).Rows(X).Item("Pur11").ToString
                TDataRc.Fields("Pur12").Value = DS.Tables(S).Rows(X).Item("Pur12").ToString
                TDataRc.Fields("Pur13").Value = DS.Tables(S).Rows(X).Item("Pur13").ToString
                TDataRc.Fields("Pur14").Value = DS.Tables(S).Rows(X).Item("Pur14").ToString
                TDataRc.Fields("Pur15").Value = DS.Tables(S).Rows(X).Item("Pur15").ToString
                TDataRc.Fields("Pur16").Value = DS.Tables(S).Rows(X).Item("Pur16").ToString
                TDataRc.Fields("PurF11").Value = DS.Tables(S).Rows(X).Item("PurF11").ToString
                TDataRc.Fields("PurF12").Value = DS.Tables(S).Rows(X).Item("PurF12").ToString
                TDataRc.Fields("PurF21").Value = DS.Tables(S).Rows(X).Item("PurF21").ToString
                TDataRc.Fields("PurF22").Value = DS.Tables(S).Rows(X).Item("PurF22").ToString
                TDataRc.Fields("Sale01").Value = DS.Tables(S).Rows(X).Item("Sale01").ToString
                TDataRc.Fields("Sale02").Value = DS.Tables(S).Rows(X).Item("Sale02").ToString
                TDataRc.Fields("Sale03").Value = DS.Tables(S).Rows(X).Item("Sale03").ToString
                TDataRc.Fields("Sale04").Value = DS.Tables(S).Rows(X).Item("Sale04").ToString
                TDataRc.Fields("Sale05").Value = DS.Tables(S).Rows(X).Item("Sale05").ToString
                TDataRc.Fields("Sale06").Value = DS.Tables(S).Rows(X).Item("Sale06").ToString
                TDataRc.Fields("Sale11").Value = DS.Tables(S).Rows(X).Item("Sale11").ToString
                TDataRc.Fields("Sale12").Value = DS.Tables(S).Rows(X).Item("Sale12").ToString
                TDataRc.Fields("Sale13").Value = DS.Tables(S).Rows(X).Item("Sale13").ToString
                TDataRc.Fields("Sale14").Value = DS.Tables(S).Rows(X).Item("Sale14").ToString
                TDataRc.Fields("Sale15").Value = DS.Tables(S).Rows(X).Item("Sale15").ToString
                TDataRc.Fields("Sale16").Value = DS.Tables(S).Rows(X).Item("Sale16").ToString
                TDataRc.Fields("LSale1").Value = DS.Tables(S).Rows(X).Item("LSale1").ToString
                TDataRc.Fields("OSale1").Value = DS.Tables(S).Rows(X).Item("OSale1").ToString
                TDataRc.Fields("WSale1").Value = DS.Tables(S).Rows(X).Item("WSale1").ToString
                TDataRc.Fields("ASale1").Value = DS.Tables(S).Rows(X).Item("ASale1").ToString
                TDataRc.Fields("LSale2").Value = DS.Tables(S).Rows(X).Item("LSale2").ToString
                TDataRc.Fields("OSale2").Value = DS.Tables(S).Rows(X).Item("OSale2").ToString
                TDataRc.Fields("WSale2").Value = DS.Tables(S).Rows(X).Item("WSale2").ToString
                TDataRc.Fields("ASale2").Value = DS.Tables(S).Rows(X).Item("ASale2").ToString
                TDataRc.Fields("Rased1").Value = DS.Tables(S).Rows(X).Item("Rased1").ToString
                TDataRc.Fields("Rased2").Value = DS.Tables(S).Rows(X).Item("Rased2").ToString
                TDataRc.Fields("SolRet").Value = DS.Tables(S).Rows(X).Item("SolRet").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                ' Rows from the export reach this line only when SP is false, so the text of a
                ' false value is written here. The flag set later in the source is not written
                ' into the export file.
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("SSelect").Value = DS.Tables(S).Rows(X).Item("SSelect").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Stock_B repeats the quantity and price block of Stock_A, FNum1 through SolRet, but
            ' not the descriptive columns. A change to that shared block must be made in both
            ' cases.
            Case "Stock_B"
                ' Stock_B copies 60 columns: Number, Code, Stock, Mensure and Color, then the
                ' quantity and price columns. It copies Stock, which Stock_A does not, and it has
                ' no SP, SSelect, UserName or LastDate.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Stock").Value = DS.Tables(S).Rows(X).Item("Stock").ToString
                TDataRc.Fields("Mensure").Value = DS.Tables(S).Rows(X).Item("Mensure").ToString
                TDataRc.Fields("Color").Value = DS.Tables(S).Rows(X).Item("Color").ToString
                TDataRc.Fields("FNum1").Value = DS.Tables(S).Rows(X).Item("FNum1").ToString
                TDataRc.Fields("FNum2").Value = DS.Tables(S).Rows(X).Item("FNum2").ToString
                TDataRc.Fields("NumIn1").Value = DS.Tables(S).Rows(X).Item("NumIn1").ToString
                TDataRc.Fields("NumIn2").Value = DS.Tables(S).Rows(X).Item("NumIn2").ToString
                TDataRc.Fields("NumOut1").Value = DS.Tables(S).Rows(X).Item("NumOut1").ToString
                TDataRc.Fields("NumOut2").Value = DS.Tables(S).Rows(X).Item("NumOut2").ToString
                TDataRc.Fields("NumNow1").Value = DS.Tables(S).Rows(X).Item("NumNow1").ToString
                TDataRc.Fields("NumNow2").Value = DS.Tables(S).Rows(X).Item("NumNow2").ToString
                TDataRc.Fields("UFNum1").Value = DS.Tables(S).Rows(X).Item("UFNum1").ToString
                TDataRc.Fields("UFNum2").Value = DS.Tables(S).Rows(X).Item("UFNum2").ToString
                TDataRc.Fields("UNumIn1").Value = DS.Tables(S).Rows(X).Item("UNumIn1").ToString
                TDataRc.Fields("UNumIn2").Value = DS.Tables(S).Rows(X).Item("UNumIn2").ToString
                TDataRc.Fields("UNumOut1").Value = DS.Tables(S).Rows(X).Item("UNumOut1").ToString
                TDataRc.Fields("UNumOut2").Value = DS.Tables(S).Rows(X).Item("UNumOut2").ToString
                TDataRc.Fields("UNumNow1").Value = DS.Tables(S).Rows(X).Item("UNumNow1").ToString
                TDataRc.Fields("UNumNow2").Value = DS.Tables(S).Rows(X).Item("UNumNow2").ToString
                TDataRc.Fields("Pur01").Value = DS.Tables(S).Rows(X).Item("Pur01").ToString
                TDataRc.Fields("Pur02").Value = DS.Tables(S).Rows(X).Item("Pur02").ToString
                TDataRc.Fields("Pur03").Value = DS.Tables(S).Rows(X).Item("Pur03").ToString
                TDataRc.Fields("Pur04").Value = DS.Tables(S).Rows(X).Item("Pur04").ToString
                TDataRc.Fields("Pur05").Value = DS.Tables(S).Rows(X).Item("Pur05").ToString
                TDataRc.Fields("Pur06").Value = DS.Tables(S).Rows(X).Item("Pur06").ToString
                TDataRc.Fields("Pur11").Value = DS.Tables(S).Rows(X).Item("Pur11").ToString
                TDataRc.Fields("Pur12").Value = DS.Tables(S).Rows(X).Item("Pur12").ToString
                TDataRc.Fields("Pur13").Value = DS.Tables(S).Rows(X).Item("Pur13").ToString
                TDataRc.Fields("Pur14").Value = DS.Tables(S).Rows(X).Item("Pur14").ToString
                TDataRc.Fields("Pur15").Value = DS.Tables(S).Rows(X).Item("Pur15").ToString
                TDataRc.Fields("Pur16").Value = DS.Tables(S).Rows(X).Item("Pur16").ToString
                TDataRc.Fields("PurF11").Value = DS.Tables(S).Rows(X).Item("PurF11").ToString
                TDataRc.Fields("PurF12").Value = DS.Tables(S).Rows(X).Item("PurF12").ToString
                TDataRc.Fields("PurF21").Value = DS.Tables(S).Rows(X).Item("PurF21").ToString
                TDataRc.Fields("PurF22").Value = DS.Tables(S).Rows(X).Item("PurF22").ToString
                TDataRc.Fields("Sale01").Value = DS.Tables(S).Rows(X).Item("Sale01").ToString
                TDataRc.Fields("Sale02").Value = DS.Tables(S).Rows(X).Item("Sale02").ToString
                TDataRc.Fields("Sale03").Value = DS.Tables(S).Rows(X).Item("Sale03").ToString
                TDataRc.Fields("Sale04").Value = DS.Tables(S).Rows(X).Item("Sale04").ToString
                TDataRc.Fields("Sale05").Value = DS.Tables(S).Rows(X).Item("Sale05").ToString
                TDataRc.Fields("Sale06").Value = DS.Tables(S).Rows(X).Item("Sale06").ToString
                TDataRc.Fields("Sale11").Value = DS.Tables(S).Rows(X).Item("Sale11").ToString
                TDataRc.Fields("Sale12").Value = DS.Tables(S).Rows(X).Item("Sale12").ToString
                TDataRc.Fields("Sale13").Value = DS.Tables(S).Rows(X).Item("Sale13").ToString
                TDataRc.Fields("Sale14").Value = DS.Tables(S).Rows(X).Item("Sale14").ToString
                TDataRc.Fields("Sale15").Value = DS.Tables(S).Rows(X).Item("Sale15").ToString
                TDataRc.Fields("Sale16").Value = DS.Tables(S).Rows(X).Item("Sale16").ToString
                TDataRc.Fields("LSale1").Value = DS.Tables(S).Rows(X).Item("LSale1").ToString
                TDataRc.Fields("OSale1").Value = DS.Tables(S).Rows(X).Item("OSale1").ToString
                TDataRc.Fields("WSale1").Value = DS.Tables(S).Rows(X).Item("WSale1").ToString
                TDataRc.Fields("ASale1").Value = DS.Tables(S).Rows(X).Item("ASale1").ToString
                TDataRc.Fields("LSale2").Value = DS.Tables(S).Rows(X).Item("LSale2").ToString
                TDataRc.Fields("OSale2").Value = DS.Tables(S).Rows(X).Item("OSale2").ToString
                TDataRc.Fields("WSale2").Value = DS.Tables(S).Rows(X).Item("WSale2").ToString
                TDataRc.Fields("ASale2").Value = DS.Tables(S).Rows(X).Item("ASale2").ToString
                TDataRc.Fields("Rased1").Value = DS.Tables(S).Rows(X).Item("Rased1").ToString
                TDataRc.Fields("Rased2").Value = DS.Tables(S).Rows(X).Item("Rased2").ToString
                TDataRc.Fields("SolRet").Value = DS.Tables(S).Rows(X).Item("SolRet").ToString
            ' Copies only the item line columns; there is no UserName or LastDate here.
            Case "Stock_C"
                ' Stock_C copies 11 columns. The export reads the whole table with no filter and
                ' sets no flag on it, so every run copies all of its rows.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Mensure").Value = DS.Tables(S).Rows(X).Item("Mensure").ToString
                TDataRc.Fields("Color").Value = DS.Tables(S).Rows(X).Item("Color").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                TDataRc.Fields("Qty").Value = DS.Tables(S).Rows(X).Item("Qty").ToString
                TDataRc.Fields("TPrice").Value = DS.Tables(S).Rows(X).Item("TPrice").ToString
                TDataRc.Fields("UPrice").Value = DS.Tables(S).Rows(X).Item("UPrice").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
            ' Stock_D copies eight columns. CodeA and CodeB are two separate columns, and the case
            ' has Money and SolM but no RMoney.
            Case "Stock_D"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("CodeA").Value = DS.Tables(S).Rows(X).Item("CodeA").ToString
                TDataRc.Fields("CodeB").Value = DS.Tables(S).Rows(X).Item("CodeB").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("UPrice").Value = DS.Tables(S).Rows(X).Item("UPrice").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
            ' Stock_F copies 46 columns: all 30 that Stock_L copies, plus NumOrder, CodeInv,
            ' SolOther, SolPay, SolRet, MVAT, TSale, TSaleE, TPay, TPayE, PayTime, Pay, PayE,
            ' Payment, CPay and FPay. A change to a column the two share belongs in both cases.
            Case "Stock_F"
                ' After this call returns, the export takes Number from the same DS row to select
                ' this header's Stock_G lines and to flag this row in the source. Number is
                ' therefore what ties a copied header to its copied lines in the export file.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("NumB").Value = DS.Tables(S).Rows(X).Item("NumB").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("NumOrder").Value = DS.Tables(S).Rows(X).Item("NumOrder").ToString
                TDataRc.Fields("NumRec").Value = DS.Tables(S).Rows(X).Item("NumRec").ToString
                ' The export passes only rows with CodeInv of 8 or more, so a value of 8 is
                ' written here as the text "8". Rows below 8 never reach this case from the
                ' export.
                TDataRc.Fields("CodeInv").Value = DS.Tables(S).Rows(X).Item("CodeInv").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("NoInvE").Value = DS.Tables(S).Rows(X).Item("NoInvE").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc.Fields("SolNet").Value = DS.Tables(S).Rows(X).Item("SolNet").ToString
                TDataRc.Fields("SolH").Value = DS.Tables(S).Rows(X).Item("SolH").ToString
                TDataRc.Fields("SolOther").Value = DS.Tables(S).Rows(X).Item("SolOther").ToString
                TDataRc.Fields("SolD").Value = DS.Tables(S).Rows(X).Item("SolD").ToString
                TDataRc.Fields("SolPay").Value = DS.Tables(S).Rows(X).Item("SolPay").ToString
                TDataRc.Fields("SolRet").Value = DS.Tables(S).Rows(X).Item("SolRet").ToString
                TDataRc.Fields("MVAT").Value = DS.Tables(S).Rows(X).Item("MVAT").ToString
                TDataRc.Fields("Discount").Value = DS.Tables(S).Rows(X).Item("Discount").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("TSale").Value = DS.Tables(S).Rows(X).Item("TSale").ToString
                TDataRc.Fields("TSaleE").Value = DS.Tables(S).Rows(X).Item("TSaleE").ToString
                TDataRc.Fields("TPay").Value = DS.Tables(S).Rows(X).Item("TPay").ToString
                TDataRc.Fields("TPayE").Value = DS.Tables(S).Rows(X).Item("TPayE").ToString
                TDataRc.Fields("PayTime").Value = DS.Tables(S).Rows(X).Item("PayTime").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("SalesMan").Value = DS.Tables(S).Rows(X).Item("SalesMan").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("Send").Value = DS.Tables(S).Rows(X).Item("Send").ToString
                TDataRc.Fields("SSend").Value = DS.Tables(S).Rows(X).Item("SSend").ToString
                TDataRc.Fields("SSendE").Value = DS.Tables(S).Rows(X).Item("SSendE").ToString
                TDataRc.Fields("Pay").Value = DS.Tables(S).Rows(X).Item("Pay").ToString
                TDataRc.Fields("PayE").Value = DS.Tables(S).Rows(X).Item("PayE").ToString
                TDataRc.Fields("Payment").Value = DS.Tables(S).Rows(X).Item("Payment").ToString
                TDataRc.Fields("CPay").Value = DS.Tables(S).Rows(X).Item("CPay").ToString
                TDataRc.Fields("FPay").Value = DS.Tables(S).Rows(X).Item("FPay").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' This list and the Stock_G list in Add_To_Temp1 name the same 24 columns in the same
            ' order. They differ only in the target, TDataRc here and TDataRc1 there. A new
            ' Stock_G column must be added to both for both paths to copy it.
            Case "Stock_G"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                ' On the Add_To_Temp1 path, the export supplies lines ordered by Num. This case
                ' writes Num as text and adds records in whatever order it is called.
                TDataRc.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc.Fields("Stock").Value = DS.Tables(S).Rows(X).Item("Stock").ToString
                TDataRc.Fields("SGroup").Value = DS.Tables(S).Rows(X).Item("SGroup").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Serial").Value = DS.Tables(S).Rows(X).Item("Serial").ToString
                TDataRc.Fields("BarCode").Value = DS.Tables(S).Rows(X).Item("BarCode").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("Mensure").Value = DS.Tables(S).Rows(X).Item("Mensure").ToString
                TDataRc.Fields("Color").Value = DS.Tables(S).Rows(X).Item("Color").ToString
                TDataRc.Fields("Date1").Value = DS.Tables(S).Rows(X).Item("Date1").ToString
                TDataRc.Fields("Date2").Value = DS.Tables(S).Rows(X).Item("Date2").ToString
                TDataRc.Fields("Type").Value = DS.Tables(S).Rows(X).Item("Type").ToString
                TDataRc.Fields("TypeE").Value = DS.Tables(S).Rows(X).Item("TypeE").ToString
                TDataRc.Fields("Discount").Value = DS.Tables(S).Rows(X).Item("Discount").ToString
                TDataRc.Fields("VAT").Value = DS.Tables(S).Rows(X).Item("VAT").ToString
                TDataRc.Fields("Qty").Value = DS.Tables(S).Rows(X).Item("Qty").ToString
                TDataRc.Fields("UPrice").Value = DS.Tables(S).Rows(X).Item("UPrice").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc.Fields("TVAT").Value = DS.Tables(S).Rows(X).Item("TVAT").ToString
                TDataRc.Fields("SolRet").Value = DS.Tables(S).Rows(X).Item("SolRet").ToString
                TDataRc.Fields("Gather").Value = DS.Tables(S).Rows(X).Item("Gather").ToString
            ' Stock_I copies five columns: Number, Num, SDesc, Amount and Note. Amount goes
            ' through ToString, so its decimal separator follows the current culture.
            Case "Stock_I"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc.Fields("SDesc").Value = DS.Tables(S).Rows(X).Item("SDesc").ToString
                TDataRc.Fields("Amount").Value = DS.Tables(S).Rows(X).Item("Amount").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
            ' No Number column is copied for this table; the first value written is NumInv.
            Case "Stock_J"
                ' Stock_J copies eight columns, starting with NumInv and NumDoc. CCode appears
                ' here without NCustomer or Customer.
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("NumDoc").Value = DS.Tables(S).Rows(X).Item("NumDoc").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("Payment").Value = DS.Tables(S).Rows(X).Item("Payment").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
            ' Stock_L copies 30 columns, every one of which Stock_F also copies. It does not copy
            ' CodeInv, the column the export filters Stock_F on.
            Case "Stock_L"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Date").Value = DS.Tables(S).Rows(X).Item("Date").ToString
                TDataRc.Fields("NumB").Value = DS.Tables(S).Rows(X).Item("NumB").ToString
                TDataRc.Fields("NumInv").Value = DS.Tables(S).Rows(X).Item("NumInv").ToString
                TDataRc.Fields("NumRec").Value = DS.Tables(S).Rows(X).Item("NumRec").ToString
                TDataRc.Fields("NoInv").Value = DS.Tables(S).Rows(X).Item("NoInv").ToString
                TDataRc.Fields("NoInvE").Value = DS.Tables(S).Rows(X).Item("NoInvE").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc.Fields("SolNet").Value = DS.Tables(S).Rows(X).Item("SolNet").ToString
                TDataRc.Fields("SolH").Value = DS.Tables(S).Rows(X).Item("SolH").ToString
                TDataRc.Fields("SolD").Value = DS.Tables(S).Rows(X).Item("SolD").ToString
                TDataRc.Fields("Discount").Value = DS.Tables(S).Rows(X).Item("Discount").ToString
                TDataRc.Fields("Money").Value = DS.Tables(S).Rows(X).Item("Money").ToString
                TDataRc.Fields("RMoney").Value = DS.Tables(S).Rows(X).Item("RMoney").ToString
                TDataRc.Fields("SolM").Value = DS.Tables(S).Rows(X).Item("SolM").ToString
                TDataRc.Fields("NumCode").Value = DS.Tables(S).Rows(X).Item("NumCode").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("NCustomer").Value = DS.Tables(S).Rows(X).Item("NCustomer").ToString
                TDataRc.Fields("CCode").Value = DS.Tables(S).Rows(X).Item("CCode").ToString
                TDataRc.Fields("Customer").Value = DS.Tables(S).Rows(X).Item("Customer").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("SalesMan").Value = DS.Tables(S).Rows(X).Item("SalesMan").ToString
                TDataRc.Fields("Audit").Value = DS.Tables(S).Rows(X).Item("Audit").ToString
                TDataRc.Fields("SP").Value = DS.Tables(S).Rows(X).Item("SP").ToString
                TDataRc.Fields("Send").Value = DS.Tables(S).Rows(X).Item("Send").ToString
                TDataRc.Fields("SSend").Value = DS.Tables(S).Rows(X).Item("SSend").ToString
                TDataRc.Fields("SSendE").Value = DS.Tables(S).Rows(X).Item("SSendE").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Stock_M copies seven columns. Qty, UPrice and Total are also copied by Stock_C and
            ' Stock_G, but here they have no Code, NumCode or Mensure beside them.
            Case "Stock_M"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Num").Value = DS.Tables(S).Rows(X).Item("Num").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Qty").Value = DS.Tables(S).Rows(X).Item("Qty").ToString
                TDataRc.Fields("UPrice").Value = DS.Tables(S).Rows(X).Item("UPrice").ToString
                TDataRc.Fields("Total").Value = DS.Tables(S).Rows(X).Item("Total").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
            ' Stock_V and Stock_W copy the same six columns.
            Case "Stock_V"
                ' In the export, Stock_W is copied before Stock_V, both in full with no filter or
                ' flag. The order of the cases here has no effect on that order.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' Stock_W writes the same six names as Stock_V but reads them from its own DS table,
            ' because S selects both the case and the table.
            Case "Stock_W"
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                TDataRc.Fields("Name").Value = DS.Tables(S).Rows(X).Item("Name").ToString
                TDataRc.Fields("Note").Value = DS.Tables(S).Rows(X).Item("Note").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("LastDate").Value = DS.Tables(S).Rows(X).Item("LastDate").ToString
            ' The named columns come first, then the U1 to U169 loop. Each value, including
            ' PassWord, is copied as the text held in DS with no change.
            Case "Users"
                ' Users copies 174 values, five named columns plus U1 to U169, the most of any
                ' case. All 174 must exist under these names in both DS and TDataRc. The first
                ' missing name ends the copy, and CancelUpdate drops the whole row.
                TDataRc.Fields("Number").Value = DS.Tables(S).Rows(X).Item("Number").ToString
                TDataRc.Fields("UserName").Value = DS.Tables(S).Rows(X).Item("UserName").ToString
                TDataRc.Fields("PassWord").Value = DS.Tables(S).Rows(X).Item("PassWord").ToString
                TDataRc.Fields("Net").Value = DS.Tables(S).Rows(X).Item("Net").ToString
                TDataRc.Fields("Code").Value = DS.Tables(S).Rows(X).Item("Code").ToString
                For I As Integer = 1 To 169
                    ' This uses the same naming as the Emp_Users loop but runs from U1 to U169.
                    ' The two counts are separate, so changing the width of one table does not
                    ' change the other.
                    TDataRc.Fields("U" & Trim(Str(I))).Value = DS.Tables(S).Rows(X).Item("U" & Trim(Str(I))).ToString
                Next I
        End Select
        ' This writes the pending record that AddNew opened. A failure here or above cancels that
        ' record and is raised to the caller.
        TDataRc.Update()
        ' Exit Sub keeps a successful copy from falling into Add_Failed. Without it, the handler
        ' would run with no error recorded, call CancelUpdate after the record had already been
        ' saved, and then try to throw with no exception to throw.
        Exit Sub
' Control comes here from any failing statement after the On Error line, with Err describing that
' failure.
Add_Failed:
        ' The exception is taken from Err before CancelUpdate runs, so the error thrown is the
        ' copy's own failure, with its original message and type.
        Dim Failure As Exception = Err.GetException()
        ' CancelUpdate drops the added record so that it never reaches the target. In ADO, a later
        ' AddNew on a recordset that still has a pending added record first saves that record, so
        ' without this step the half-filled row would be saved on the next call. If CancelUpdate
        ' itself fails, that new error leaves the sub in place of the saved one.
        If Adding Then TDataRc.CancelUpdate()
        ' Throw passes the failure to the caller. In the export, On Error GoTo ExportFailed
        ' catches it, shows Err.Description, clears DS and closes dbTemp. The Data_UpDate for the
        ' table being copied is never reached, so that table's source rows stay unflagged.
        Throw Failure
    End Sub
End Module
