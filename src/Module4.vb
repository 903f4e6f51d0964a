' Keeps account balances and document payment totals in step when an amount is posted. Make_HR and
' Make_HR_A start at one account code in ACC_A or ACC_B and climb through each row's CodeR to its
' parent, adding the amount to every account on the way. When the account's currency differs from
' the posting currency, they convert the amount with a rate taken from Stock_D. Ins_To_Pay finds
' one document by number and raises or lowers its paid column, with the direction set by the
' document kind and Cod. All three use the shared DS and clear it before returning, so calls must
' not overlap.
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Management

Partial Module Module4
    ''' <summary>
    ''' Shared scratch DataSet: each procedure reads its tables into it and clears it on every exit
    ''' path, so one call running inside another would empty the outer call's rows.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Returns the Bak value written for the starting account SCode, or 0 if SCode or any non-empty
    ''' parent code has no ACC_A row. Cod True posts to Maden; False posts to Daen.
    ''' </summary>
    Public Function Make_HR(ByVal Soler As Double, ByVal SolM As Double, ByVal Money As String, ByVal Cod As Boolean, ByVal SCode As String, ByVal NumRec As Integer, ByVal SDate As Date) As Double

        ' Any failing statement ends the walk, so no error reaches the caller.
        On Error GoTo HR_Fail

        ' Value first holds the converted amount and is later reused for the Bak figure written
        ' back.
        Dim Value, Daen, Maden, Rased, Sol As Double
        Dim SRased, SRasedE As String
        Dim Code As String = SCode

        ' The walk stops when a row's CodeR is empty, meaning the top of the chain was reached.
        Do While Code <> ""

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code, "'", "''") & "'", "ACC_A", DS)
            ' MSolM is reset on each pass so that when no Stock_D row matches, the conversion
            ' ratio is SolM/SolM and the amount is unchanged.
            MSolM = SolM

            If DS.Tables("ACC_A").Rows.Count > 0 Then

                Sol = CDbl(DS.Tables("ACC_A").Rows(0)!Sol.ToString)
                Daen = CDbl(DS.Tables("ACC_A").Rows(0)!Daen.ToString)
                Maden = CDbl(DS.Tables("ACC_A").Rows(0)!Maden.ToString)

                ' Currencies differ. Add_Money_To_Stock_D runs before the lookup, and the rate is
                ' then taken from the Stock_D row with empty CodeA, the account's currency and
                ' UPrice equal to NumRec. Example with Soler 100, SolM 5 and MSolM 2: option 33 on
                ' gives 100*5/2 = 250; off gives 100/5*2 = 40.
                If DS.Tables("ACC_A").Rows(0)!Money.ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("ACC_A").Rows(0)!Money.ToString, False)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeA] = '' And [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)!Money.ToString, "'", "''") & "' And [UPrice] = " & NumRec, "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then
                        MSolM = CDbl(DS.Tables("Stock_D").Rows(0)!SolM.ToString)
                    End If
                    If Users_Check(33) = True Then
                        Value = Math.Round(Soler * SolM / MSolM, Users_Digits)
                    Else
                        Value = Math.Round(Soler / SolM * MSolM, Users_Digits)
                    End If
                Else
                    Value = Math.Round(Soler, Users_Digits)
                End If

                ' The converted amount goes to exactly one side, rounded to Users_Digits after the
                ' addition.
                If Cod = True Then
                    Maden = Math.Round(Maden + Value, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Value, Users_Digits)
                End If

                ' Rased is always the non-negative difference, and its side is kept in the paired
                ' labels. Example: Maden 300 and Daen 120 give Rased 180 with "Debit"; equal sides
                ' give 0 and empty labels.
                If Maden > Daen Then
                    Rased = Math.Round(Maden - Daen, Users_Digits)
                    SRased = "مدين"
                    SRasedE = "Debit"
                ElseIf Maden < Daen Then
                    Rased = Math.Round(Daen - Maden, Users_Digits)
                    SRased = "دائن"
                    SRasedE = "Credit"
                Else
                    Rased = 0.0
                    SRased = ""
                    SRasedE = ""
                End If

                ' Bak is derived from Sol and Rased. Example with Rased 180: Sol 500 on the debit
                ' side gives 320, and on the credit side 680. Sol -500 on the debit side gives
                ' -320, and on the credit side 320. Rased 0 gives |Sol|, and the final branch (0)
                ' is reached only when Sol is 0 and Rased is not.
                If Maden > Daen And Sol > 0.0 Then
                    Value = Math.Round(Math.Abs(Sol) - Rased, Users_Digits)
                ElseIf Maden < Daen And Sol > 0.0 Then
                    Value = Math.Round(Sol + Rased, Users_Digits)
                ElseIf Maden > Daen And Sol < 0.0 Then
                    Value = Math.Round(Sol + Rased, Users_Digits)
                ElseIf Maden < Daen And Sol < 0.0 Then
                    Value = Math.Round(Math.Abs(Sol) - Rased, Users_Digits)
                ElseIf Rased = 0.0 Then
                    Value = Math.Round(Math.Abs(Sol), Users_Digits)
                Else
                    Value = 0.0
                End If

                ' Numbers are joined into the SQL text as strings, and the code is quoted with
                ' apostrophes doubled to match the SELECT above.
                Data_UpDate("ACC_A", "[Bak] = " & Value & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & SRased & "', [SRasedE] = '" & SRasedE & "'", " Where [Code] = '" & Replace(Code, "'", "''") & "'")

                ' Only the first account's Bak becomes the result; parent accounts are updated but
                ' never change what is returned.
                If Code = SCode Then
                    Make_HR = Value
                End If

                ' CodeR must be read before DS.Clear, because the clear empties the row it comes
                ' from.
                Code = DS.Tables("ACC_A").Rows(0)!CodeR.ToString
                DS.Clear()
            Else
                DS.Clear()
                ' This also replaces a result already set for SCode when a later parent code is
                ' missing.
                Make_HR = 0.0
                Exit Do
            End If

        Loop

        Exit Function
HR_Fail:
        ' On failure the function returns whatever was set so far (0 if nothing), and DS is
        ' emptied so the next call starts clean.
        DS.Clear()

    End Function

    ''' <summary>
    ''' Same upward walk as Make_HR but over ACC_B, with no return value and no Bak column. The
    ''' balance includes the opening FRased, and Rased keeps its sign here instead of being a
    ''' magnitude.
    ''' </summary>
    Public Sub Make_HR_A(ByVal Soler As Double, ByVal SolM As Double, ByVal Money As String, ByVal Cod As Boolean, ByVal SCode As String, ByVal NumRec As Integer, ByVal SDate As Date)

        On Error GoTo HR_Fail

        Dim Daen, FRased, Maden, Rased As Double
        Dim SRased, SRasedE As String
        Dim Value As Double
        Dim Code As String = SCode

        Do While Code <> ""

            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(Code, "'", "''") & "'", "ACC_B", DS)
            ' Reset for the same reason as in Make_HR: if no rate row is found the ratio stays 1.
            MSolM = SolM

            If DS.Tables("ACC_B").Rows.Count > 0 Then

                Daen = CDbl(DS.Tables("ACC_B").Rows(0)!Daen.ToString)
                Maden = CDbl(DS.Tables("ACC_B").Rows(0)!Maden.ToString)
                FRased = CDbl(DS.Tables("ACC_B").Rows(0)!FRased.ToString)

                If DS.Tables("ACC_B").Rows(0)!Money.ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("ACC_B").Rows(0)!Money.ToString, False)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeA] = '' And [Money] = '" & Replace(DS.Tables("ACC_B").Rows(0)!Money.ToString, "'", "''") & "' And [UPrice] = " & NumRec, "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then
                        MSolM = CDbl(DS.Tables("Stock_D").Rows(0)!SolM.ToString)
                    End If
                    If Users_Check(33) = True Then
                        Value = Math.Round(Soler * SolM / MSolM, Users_Digits)
                    Else
                        Value = Math.Round(Soler / SolM * MSolM, Users_Digits)
                    End If
                Else
                    Value = Math.Round(Soler, Users_Digits)
                End If

                If Cod = True Then
                    Maden = Math.Round(Maden + Value, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Value, Users_Digits)
                End If

                ' Signed balance. Example: FRased 50, Maden 100 and Daen 200 give -50, labelled
                ' "Credit"; Rased is stored negative.
                Rased = Math.Round(FRased + Maden - Daen, Users_Digits)

                If Math.Round(FRased + Maden - Daen, Users_Digits) > 0.0 Then
                    SRased = "مدين"
                    SRasedE = "Debit"
                ElseIf Math.Round(FRased + Maden - Daen, Users_Digits) < 0.0 Then
                    SRased = "دائن"
                    SRasedE = "Credit"
                Else
                    ' A zero balance gets empty labels, so no side is shown.
                    Rased = 0.0
                    SRased = ""
                    SRasedE = ""
                End If

                Data_UpDate("ACC_B", "[Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & SRased & "', [SRasedE] = '" & SRasedE & "'", " Where [Code] = '" & Replace(Code, "'", "''") & "'")

                ' Read the parent code before clearing DS, as in Make_HR.
                Code = DS.Tables("ACC_B").Rows(0)!CodeR.ToString
                DS.Clear()
            Else
                ' A missing code ends the walk quietly; accounts already updated keep their new
                ' figures.
                DS.Clear()
                Exit Do
            End If

        Loop

        Exit Sub
HR_Fail:
        ' Errors end the walk and leave every account already written unchanged from its update.
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Adjusts the paid total of one document after a payment. SType picks the table, the
    ''' document's NoInv text picks the direction, and Cod flips it.
    ''' </summary>
    Public Sub Ins_To_Pay(ByVal Amount As Double, ByVal SType As Byte, ByVal NumDoc As Integer, ByVal Cod As Boolean, ByVal SolM As Double, ByVal NumRec As Integer, ByVal PDate As String, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer)

        ' Resume Next skips any failing statement and carries on, so a failed update does not stop
        ' the ones after it, and DS is still cleared at the end.
        On Error Resume Next


        ' A zero document number or zero amount returns before DS is touched.
        If NumDoc = 0 Then Exit Sub
        If Amount = 0.0 Then Exit Sub


        Dim SName_DB As String = ""

        ' SType 1 and 3 both use Stock_L; any other value leaves the table name empty.
        If SType = 0 Then SName_DB = "Stock_F"
        If SType = 1 Then SName_DB = "Stock_L"
        If SType = 2 Then SName_DB = "ACC_K"
        If SType = 3 Then SName_DB = "Stock_L"

        Read_To_DataSet("SELECT * FROM [" & SName_DB & "] Where [Number] = " & NumDoc, SName_DB, DS)


        If DS.Tables(SName_DB).Rows.Count > 0 Then


            ' For the first two groups, SType 0 and 2 change SolPay and SType 1 changes SolD;
            ' SType 3 matches neither branch there and changes nothing.
            Select Case DS.Tables(SName_DB).Rows(0)!NoInv.ToString
                ' For this group, Cod True increases the paid column and False decreases it.
                Case "مبيعات", "مر.مشتريات", "إخراج", "نقاط البيع"

                    If SType = 0 Or SType = 2 Then

                        If Cod = True Then

                            If Users_Check(33) = True Then
                                ' Conversion uses the document's own SolM. Example with Amount
                                ' 100, posting SolM 5 and document SolM 2: option 33 on adds
                                ' 100*(5/2) = 250; off adds 100*(2/5) = 40.
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        Else
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        End If
                    ElseIf SType = 1 Then
                        If Cod = True Then
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        Else
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        End If
                    End If


                ' The reverse group: Cod True decreases the paid column and False increases it,
                ' with the same conversion.
                Case "مر.مبيعات", "مشتريات", "مر.إخراج", "إدخال"


                    If SType = 0 Or SType = 2 Then

                        If Cod = True Then
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        Else
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolPay] = [SolPay] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        End If
                    ElseIf SType = 1 Then
                        If Cod = True Then
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        Else
                            If Users_Check(33) = True Then
                                Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                            End If
                        End If
                    End If


                ' This kind always changes SolD whatever SType is; Cod True adds.
                Case "مرتجع شراء"

                    If Cod = True Then
                        If Users_Check(33) = True Then
                            Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                    Else
                        If Users_Check(33) = True Then
                            Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                    End If
                ' These kinds also always change SolD, but in the reverse direction: Cod True
                ' subtracts.
                Case "فاتورة شراء", "فاتورة مصروف"
                    If Cod = True Then
                        If Users_Check(33) = True Then
                            Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(SName_DB, "[SolD] = [SolD] - " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                    Else
                        If Users_Check(33) = True Then
                            Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (SolM / Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString)), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(SName_DB, "[SolD] = [SolD] + " & Math.Round(Amount * (Val(DS.Tables(SName_DB).Rows(0)!SolM.ToString) / SolM), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                    End If
            End Select

        End If

        ' Clearing here runs on every path past the early exits, including when no document row
        ' was found.
        DS.Clear()

    End Sub


End Module
