' Completes a cell edit in one of two grids on the form: DG1 (stock items, Index 1) or DG2
' (accounts, Index 2). The typed text is looked up in a stock or account table through
' Read_To_DataSet into the shared DataSet DS. A single match fills the row's other columns and
' recomputes price, balance and totals through Get_UPrice, Read_Balance, Sum_Qty and SumNumbers.
' No match or several matches open a picker through Activation_FrmBL1 or Activation_FrmAL1
' instead. DS is cleared after every lookup so that each query starts from empty tables.
Imports System.Security
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB.DataTypeEnum
Imports ADODB
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Analog
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Printing

Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index selects the grid, TextValue is the text just entered, and Col and Row give the edited
    ''' cell. The cell is written here, not by the caller, so a branch that finds nothing leaves the
    ''' cell's previous value in place.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' A statement that fails ends the check with a message, so a row can be left partly
        ' filled. An empty DefType or NoName is read as False.
        On Error GoTo Check_Wafa_Err
        ' Judged by what is written, DG1 column 2 holds the item code, and most branches use it to
        ' decide whether a row already has an item.
        If Index = 1 Then
            With DG1
                Dim b As Boolean
                If Col = 0 And TextValue <> "" Then
                    ' Column 0 accepts only a name that exists in Stock_V. Unknown text is
                    ' dropped, and the balance in column 18 is re-read because it depends on
                    ' column 0.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                    End If
                    ' DataSet.Clear empties the rows of every table in DS, not only the one just
                    ' read.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' The LIKE '%…%' search finds partial codes, so typing "12" can match both
                    ' "A12" and "123". Only exactly one row fills the row; zero or several open
                    ' the picker filtered by the typed code and the row's group.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' Column 0 takes the user's default from Users_Stock only when it is
                        ' empty, so an earlier choice survives.
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameA").ToString
                        ' DefType picks which pair to use: Type1 with Serial1, or Type2 with
                        ' Serial2. Columns 9 and 4 always come from the same pair.
                        If Field_Bool(DS.Tables("Stock_A").Rows.Item(0).Item("DefType").ToString) = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Color").ToString
                        ' Val of an empty or non-numeric cell is 0, so a new row starts with 1 in
                        ' column 8 while an entered value is kept.
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NH").ToString
                        ' A non-zero Users_ACC_T_VAT overrides the VAT stored on the item.
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("VAT").ToString
                        End If
                        ' Get_UPrice reads column 9, so the price must be computed after the type
                        ' has been set above.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        ' Read_Balance uses code, column 0 and type, so it runs only after all
                        ' three are filled.
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("GNum").ToString
                        ' Sum_Qty runs last, once every value the row contributes has been
                        ' written.
                        Sum_Qty(Col, Row)
                    Else
                        ' DS is emptied before the picker opens and again afterwards, so no stale
                        ' rows remain whichever path is taken.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Name search applies only while the row has no code and matches either NameA
                    ' or NameE. After a code is set, a column 3 edit reaches the final Else and is
                    ' stored as typed.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows.Item(0).Item("DefType").ToString) = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NH").ToString
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("GNum").ToString
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    b = True
                    ' A serial must match exactly. When neither serial matches, the text is tried
                    ' as a Stock_C color. If a color row is found, Stock_A is re-read by the code
                    ' stored on that row.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "'", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            ' Stock_A came back empty above, so this read leaves only the rows for
                            ' the color's code in that table.
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows.Item(0).Item("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_C").Rows.Item(0).Item("Type").ToString = "1" Then
                                b = False
                            End If
                        End If
                    End If
                    ' Unlike the code and name branches, any number of matches is accepted here,
                    ' and the first row is used.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameA").ToString
                        ' The serial actually typed decides the type. For example, text equal to
                        ' Serial2 yields Type2 and Serial2. A match through Stock_C usually equals
                        ' neither serial, so DefType decides.
                        If TextValue = DS.Tables("Stock_A").Rows.Item(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows.Item(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial2").ToString
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows.Item(0).Item("DefType").ToString) = True Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Serial2").ToString
                            End If
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NH").ToString
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("GNum").ToString
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' This picker gets no code or name filter, only the row's group.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If TextValue = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows.Item(0).Item("DefType").ToString) = True Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows.Item(0).Item("Type2").ToString
                            End If
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 15 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' Every lookup branch requires non-empty text, so clearing a lookup cell lands
                    ' here and blanks it without touching the rest of the row.
                    .Item(Col, Row).Value = TextValue
                End If
            End With

        ElseIf Index = 2 Then
            ' DG2 holds accounts, with code in column 2, name in column 3, and currency data in
            ' columns 6 to 8.
            With DG2
                If Col = 2 And TextValue <> "" Then
                    ' As in DG1, a partial code search must return exactly one account. Anything
                    ' else opens the account picker with the typed code.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account flagged NoName is refused with a message, and the row is left
                        ' unchanged.
                        If Field_Bool(DS.Tables("ACC_A").Rows.Item(0).Item("NoName").ToString) Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", vbExclamation + vbOKOnly, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows.Item(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                            ' Columns 6 to 8 are filled only when the account's Money differs from
                            ' the form's SMoney. For a same-currency account they keep whatever
                            ' they already held.
                            If DS.Tables("ACC_A").Rows.Item(0).Item("Money").ToString <> SMoney.Text Then
                                ' ACC_Y is read into DS while ACC_A is still there, and both are
                                ' cleared together after the branch.
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows.Item(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("RMoney").ToString
                                End If
                            End If
                            ' SumNumbers is called only on an accepted account, so the totals
                            ' reflect the new row.
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If Field_Bool(DS.Tables("ACC_A").Rows.Item(0).Item("NoName").ToString) Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", vbExclamation + vbOKOnly, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows.Item(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows.Item(0).Item("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows.Item(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("RMoney").ToString
                                End If
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        ' Same as the code search, but the typed text goes to the picker as a name
                        ' filter.
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    ' A currency must match an ACC_Y row exactly. Unknown text is dropped and the
                    ' totals are not recomputed.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows.Item(0).Item("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' The remaining DG2 columns are stored as typed, with no lookup.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
        ' Exit Sub keeps a successful run from falling into the error handler below.
        Exit Sub
Check_Wafa_Err:
        ' Clearing DS here stops rows from a lookup that failed part-way from showing up in the
        ' next call's row counts.
        DS.Clear()
        MsgBox(Err.Description, vbExclamation + vbOKOnly, STitle)
    End Sub

End Class
