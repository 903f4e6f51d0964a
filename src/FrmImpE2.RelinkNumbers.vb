Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs three passes in a fixed order over ACC_A, ACC_B and Stock_A, sharing DS, tCode,
    ''' T_NumRec and Bar1. Each row's Number is written into the numeric columns of other tables
    ''' whose text code column equals that row's Code. Under On Error Resume Next, a failing
    ''' statement is skipped and the loop goes on with the next line.
    ''' </summary>
    Private Sub Str_ACC_A_Stock_A()
        On Error Resume Next
        Label1.Text = "Arrangement Accounts && Products Numbers ..."
        Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
        ' Bar1 is set to 1, 2 and so on after each row, so it ends at Maximum. For example, 40
        ' rows fill it at 40; an empty table skips the loop.
        Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
        Dim n As Integer
        For n = 0 To DS.Tables("ACC_A").Rows.Count - 1
            tCode = DS.Tables("ACC_A").Rows(n)("Code").ToString
            ' Number is read as text and converted with CInt. If that fails, the error is skipped
            ' and T_NumRec keeps its previous value.
            T_NumRec = CInt(DS.Tables("ACC_A").Rows(n)("Number").ToString)
            ' Data_UpDate takes a table, a SET assignment and a WHERE clause. For example, Code
            ' 'A12' with Number 7 sets NumCodeD = 7 only where CodeD = 'A12'.
            Data_UpDate("ACC_D", "[NumCodeD] = " & T_NumRec, " Where [CodeD] = '" & tCode & "'")
            Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            ' Constants holds fourteen code/number column pairs. Each pair is updated on its own,
            ' since this code may sit in any slot.
            Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & tCode & "'")
            Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & tCode & "'")
            Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Data_UpDate("Stock_L", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Bar1.Value = n + 1
            ' DoEvents lets the form repaint Label1 and Bar1 while this long loop runs.
            System.Windows.Forms.Application.DoEvents()
        Next
        ' The second pass uses ACC_B codes held in CCode columns, with the number going into
        ' NCustomer across six tables.
        Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
        Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
        Dim m As Integer
        For m = 0 To DS.Tables("ACC_B").Rows.Count - 1
            tCode = DS.Tables("ACC_B").Rows(m)("Code").ToString
            T_NumRec = CInt(DS.Tables("ACC_B").Rows(m)("Number").ToString)
            Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Stock_L", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Emp_A", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Emp_C", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Bar1.Value = m + 1
            System.Windows.Forms.Application.DoEvents()
        Next
        Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
        Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
        Dim x As Integer
        For x = 0 To DS.Tables("Stock_A").Rows.Count - 1
            tCode = DS.Tables("Stock_A").Rows(x)("Code").ToString
            T_NumRec = CInt(DS.Tables("Stock_A").Rows(x)("Number").ToString)
            ' Stock_A updates itself here: rows whose CodeG matches this row's Code get its Number
            ' in NumG.
            Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
            ' Single quotes in NameA are doubled so the name stays one SQL literal, for example
            ' O'Neil becomes O''Neil. Rows whose NumCode is 0 are left unchanged.
            Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & DS.Tables("Stock_A").Rows(x)("NameA").ToString.Replace("'", "''") & "'", " Where [Code] = '" & tCode & "' And [NumCode] <> 0")
            ' Stock_G rows with SGroup '*' are skipped. Other rows get the number, group and name.
            Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & DS.Tables("Stock_A").Rows(x)("SGroup").ToString.Replace("'", "''") & "', [Name] = '" & DS.Tables("Stock_A").Rows(x)("NameA").ToString.Replace("'", "''") & "'", " Where [Code] = '" & tCode & "' And [SGroup] <> '*'")
            Bar1.Value = x + 1
            System.Windows.Forms.Application.DoEvents()
        Next
        ' DS.Clear empties the rows of every table in DS but keeps the tables themselves.
        DS.Clear()
    End Sub
End Class
