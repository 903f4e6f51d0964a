' Rewrites the numeric link columns in many tables so that they match the current Number of each
' account, customer and stock item, matched through their shared text Code. Three passes run in
' order over ACC_A, ACC_B and Stock_A. Each pass loads its source table into the shared DS dataset
' with Read_To_DataSet, then sends a set of Data_UpDate calls for every row, each with a set
' clause and a where clause. Bar1 is reset to each pass's row count and moves forward one step per
' row.
Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    Private Sub Str_ACC_A_Stock_A()
        ' Any failing update is skipped and the loop goes on, so a run can end with some tables
        ' only partly relinked.
        On Error Resume Next
        Label1.Text = "جاري ترتيب أرقام الحسابات والمواد"
        Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
        Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
        For X = 0 To DS.Tables("ACC_A").Rows.Count - 1
            ' Quotes are doubled because the code is placed inside a single-quoted SQL literal, so
            ' A'1 becomes A''1.
            tCode = Replace(DS.Tables("ACC_A").Rows(X).Item("Code").ToString, "'", "''")
            ' Number is added without quotes, so it is compared as a numeric value. An empty
            ' Number leaves nothing after the equals sign, and the error that follows is
            ' swallowed.
            T_NumRec = DS.Tables("ACC_A").Rows(X).Item("Number").ToString
            Data_UpDate("ACC_D", "[NumCodeD] = " & T_NumRec, " Where [CodeD] = '" & tCode & "'")
            Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Data_UpDate("Emp_B", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            ' Constants holds fourteen Code/NumCode pairs. Each pair is updated separately because
            ' any slot may refer to this account.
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
            ' Using X + 1 lets the bar reach Maximum on the last row. An empty table sets Maximum
            ' to 0 and skips the loop.
            Bar1.Value = X + 1
            ' DoEvents keeps the form redrawing and the label and bar updating during the long
            ' run.
            Application.DoEvents()
        Next

        ' The rows go into the same DS under a new table name, and ACC_A stays loaded until the
        ' Clear at the end.
        Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
        Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
        For X = 0 To DS.Tables("ACC_B").Rows.Count - 1
            tCode = Replace(DS.Tables("ACC_B").Rows(X).Item("Code").ToString, "'", "''")
            T_NumRec = DS.Tables("ACC_B").Rows(X).Item("Number").ToString
            Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Stock_L", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Emp_A", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Data_UpDate("Emp_C", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Bar1.Value = X + 1
            Application.DoEvents()
        Next

        Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
        Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
        For X = 0 To DS.Tables("Stock_A").Rows.Count - 1
            tCode = Replace(DS.Tables("Stock_A").Rows(X).Item("Code").ToString, "'", "''")
            T_NumRec = DS.Tables("Stock_A").Rows(X).Item("Number").ToString
            ' Stock_A is updated from its own rows. Rows whose CodeG equals this item's Code get
            ' its Number in NumG, while the in-memory snapshot stays as it was loaded.
            Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
            ' The item's NameA is also copied into Name. Rows whose NumCode is 0 are left
            ' unchanged.
            Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & Replace(DS.Tables("Stock_A").Rows(X).Item("NameA").ToString, "'", "''") & "'", " Where [Code] = '" & tCode & "' And [NumCode] <> 0")
            ' Stock_G rows whose SGroup is "*" are excluded. The others take the item's SGroup and
            ' name.
            Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec & ", [SGroup] = '" & Replace(DS.Tables("Stock_A").Rows(X).Item("SGroup").ToString, "'", "''") & "', [Name] = '" & Replace(DS.Tables("Stock_A").Rows(X).Item("NameA").ToString, "'", "''") & "'", " Where [Code] = '" & tCode & "' And [SGroup] <> '" & "*" & "'")
            Bar1.Value = X + 1
            Application.DoEvents()
        Next

        ' Clear empties the rows of every loaded table but keeps the tables in DS.
        DS.Clear()
    End Sub

End Class
