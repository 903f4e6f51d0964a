Partial Module Module1

#Region "Rights"
    ''' <summary>
    ''' Names for indexes of Users_Check. Warning_Lower_Price is the option that FrmSNA1 and
    ''' FrmSNA2 test as Users_Check(Enum_Check.Warning_Lower_Price) before raising a price to the buy-price floor.
    ''' </summary>
    Public Enum Enum_Check
        Warning_Lower_Price = 18
    End Enum

    ''' <summary>
    ''' Names for indexes of Users_CheckL. Right 0 lets a sale go below the buy price (the price
    ''' check skips users holding it), and right 16 shows the stock balance in column 18.
    ''' </summary>
    Public Enum Enum_CheckL
        Can_Sell_Price_Less_BuyPrice = 0
        Balance_Stock = 16
    End Enum
#End Region

#Region "Number To Words"
    ''' <summary>
    ''' Writes a whole number in Arabic words from the aWords arrays. Number is rounded to a whole
    ''' number and its sign dropped. First is True for the caller's own call: zero then gives
    ''' "صفر", while the inner calls for a part give "" so that nothing is joined for it. Worked
    ''' number: 2525 gives "ألفان وخمسمائة وخمسة وعشرون".
    ''' </summary>
    Public Function NumberToArWord(ByVal Number As Double, ByVal First As Boolean) As String
        Dim N As Long = CLng(Math.Abs(Math.Round(Number, 0)))
        Dim S As String = ""
        Dim Rest As Long = 0

        If N = 0 Then
            If First Then Return "صفر"
            Return ""
        End If

        If N >= 1000000000 Then
            S = NumberToArWord(N \ 1000000000, False) & " مليار"
            Rest = N Mod 1000000000
        ElseIf N >= 1000000 Then
            ' One to ten millions have their own words; above that the count is written first.
            If N \ 1000000 <= 10 Then S = aWords6(N \ 1000000 - 1) Else S = NumberToArWord(N \ 1000000, False) & " مليون"
            Rest = N Mod 1000000
        ElseIf N >= 1000 Then
            If N \ 1000 <= 10 Then S = aWords5(N \ 1000 - 1) Else S = NumberToArWord(N \ 1000, False) & " ألف"
            Rest = N Mod 1000
        ElseIf N >= 100 Then
            S = aWords4(N \ 100 - 1)
            Rest = N Mod 100
        ElseIf N >= 20 Then
            ' Arabic says the units before the tens: 25 is "خمسة وعشرون".
            If N Mod 10 = 0 Then S = aWords3(N \ 10 - 1) Else S = aWords1(N Mod 10 - 1) & " و" & aWords3(N \ 10 - 1)
        ElseIf N >= 11 Then
            S = aWords2(N - 11)
        Else
            S = aWords1(N - 1)
        End If

        If Rest > 0 Then S = S & " و" & NumberToArWord(Rest, False)
        Return S
    End Function

    ''' <summary>
    ''' Writes a whole number in English words from the eWords arrays, in the same way as
    ''' NumberToArWord. Worked number: 2525 gives "Two thousand Five hundred and Twenty Five".
    ''' </summary>
    Public Function NumberToEnWord(ByVal Number As Double, ByVal First As Boolean) As String
        Dim N As Long = CLng(Math.Abs(Math.Round(Number, 0)))
        Dim S As String = ""
        Dim Rest As Long = 0

        If N = 0 Then
            If First Then Return "Zero"
            Return ""
        End If

        If N >= 1000000000 Then
            S = NumberToEnWord(N \ 1000000000, False) & " billion"
            Rest = N Mod 1000000000
        ElseIf N >= 1000000 Then
            If N \ 1000000 <= 9 Then S = eWords6(N \ 1000000 - 1) Else S = NumberToEnWord(N \ 1000000, False) & " million"
            Rest = N Mod 1000000
        ElseIf N >= 1000 Then
            If N \ 1000 <= 10 Then S = eWords5(N \ 1000 - 1) Else S = NumberToEnWord(N \ 1000, False) & " thousand"
            Rest = N Mod 1000
        ElseIf N >= 100 Then
            S = eWords4(N \ 100 - 1)
            Rest = N Mod 100
        ElseIf N >= 20 Then
            S = eWords3(N \ 10 - 1)
            If N Mod 10 <> 0 Then S = S & " " & eWords1(N Mod 10 - 1)
        ElseIf N >= 11 Then
            S = eWords2(N - 11)
        Else
            S = eWords1(N - 1)
        End If

        If Rest > 0 Then
            ' "and" comes before the last part under a hundred: "One hundred and Five".
            If Rest < 100 Then S = S & " and " & NumberToEnWord(Rest, False) Else S = S & " " & NumberToEnWord(Rest, False)
        End If
        Return S
    End Function
#End Region

#Region "Dates"
    Public Function Days_In_Month(ByVal SDate As Date) As Integer
        Return Date.DaysInMonth(SDate.Year, SDate.Month)
    End Function

    ''' <summary>
    ''' Day names as the settings store them (FrmCNA1 and FrmCNE1 WeekEnd lists), Saturday first,
    ''' with the DayOfWeek of each.
    ''' </summary>
    Private ReadOnly WeekDays_A() As String = {"السبت", "الأحد", "الإثنين", "الثلاثاء", "الأربعاء", "الخميس", "الجمعة"}
    Private ReadOnly WeekDays_E() As String = {"Saturday", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday"}
    Private ReadOnly WeekDays_D() As DayOfWeek = {DayOfWeek.Saturday, DayOfWeek.Sunday, DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday, DayOfWeek.Friday}

    ''' <summary>
    ''' Counts the days of SDate's month that fall on the week-end day of the settings
    ''' (Users_WeekEnd). A month of 30 days starting on a Friday has 5 Fridays. No day set gives 0.
    ''' </summary>
    Public Function Sum_WeekEnd(ByVal SDate As Date) As Integer
        Dim Off(6) As Boolean
        For I As Integer = 0 To 6
            Off(I) = (Users_WeekEnd = WeekDays_A(I) Or Users_WeekEnd = WeekDays_E(I))
        Next
        Return Days_Off(Off, SDate)
    End Function

    ''' <summary>
    ''' Counts the days of SDate's month on which the employee has no shift. Text01 to Text07 are
    ''' the employee's shifts from Saturday to Friday, and an empty one is a day off.
    ''' </summary>
    Public Function Sum_WeekEnd_In_Month(ByVal Text01 As String, ByVal Text02 As String, ByVal Text03 As String, ByVal Text04 As String, _
                                         ByVal Text05 As String, ByVal Text06 As String, ByVal Text07 As String, ByVal SDate As Date) As Integer
        Return Days_Off(Shifts_Off(Text01, Text02, Text03, Text04, Text05, Text06, Text07), SDate)
    End Function

    ''' <summary>
    ''' The paid hours of the employee's days off: Hours a day times the days off in a week when
    ''' SMonth is 0 (weekly sheet), or in month SMonth of SDate's year (monthly sheet).
    ''' </summary>
    Public Function Hours_In_WeekEnd(ByVal Hours As Double, ByVal Text01 As String, ByVal Text02 As String, ByVal Text03 As String, ByVal Text04 As String, _
                                     ByVal Text05 As String, ByVal Text06 As String, ByVal Text07 As String, ByVal SMonth As Integer, ByVal SDate As Date) As Double
        Dim Off() As Boolean = Shifts_Off(Text01, Text02, Text03, Text04, Text05, Text06, Text07)
        Dim Days As Integer = 0
        If SMonth = 0 Then
            For I As Integer = 0 To 6
                If Off(I) Then Days += 1
            Next
        Else
            Days = Days_Off(Off, New Date(SDate.Year, SMonth, 1))
        End If
        Return Days * Hours
    End Function

    Private Function Shifts_Off(ByVal ParamArray Shifts() As String) As Boolean()
        Dim Off(6) As Boolean
        For I As Integer = 0 To 6
            Off(I) = (Trim(Shifts(I) & "") = "")
        Next
        Return Off
    End Function

    ''' <summary>
    ''' Counts the days of SDate's month whose weekday is marked in Off (index 0 Saturday to 6
    ''' Friday).
    ''' </summary>
    Private Function Days_Off(ByVal Off() As Boolean, ByVal SDate As Date) As Integer
        Dim Days As Integer = 0
        For D As Integer = 1 To Days_In_Month(SDate)
            Dim Day As DayOfWeek = New Date(SDate.Year, SDate.Month, D).DayOfWeek
            For I As Integer = 0 To 6
                If Off(I) And WeekDays_D(I) = Day Then Days += 1
            Next
        Next
        Return Days
    End Function
#End Region

#Region "Grid"
    ''' <summary>
    ''' The next serial number after SS: the digits at its end are counted up by one, keeping
    ''' their width ("A009" gives "A010", "99" gives "100"). A serial that does not end in a digit
    ''' gives "", and the caller then keeps the copied value.
    ''' </summary>
    Public Function Ins_Num(ByVal SS As String) As String
        Dim C() As Char = (SS & "").ToCharArray
        Dim I As Integer = C.Length - 1
        If I < 0 OrElse Not (C(I) >= "0"c And C(I) <= "9"c) Then Return ""
        Do While I >= 0 AndAlso C(I) >= "0"c AndAlso C(I) <= "9"c
            If C(I) <> "9"c Then
                C(I) = ChrW(AscW(C(I)) + 1)
                Return New String(C)
            End If
            C(I) = "0"c
            I -= 1
        Loop
        ' Every digit was 9: the number grows by one place.
        Return New String(C, 0, I + 1) & "1" & New String(C, I + 1, C.Length - I - 1)
    End Function
#End Region

End Module
