Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticking grants every flag up to the highest slot the handlers below use. Both arrays must
    ''' already hold at least 170 and 101 elements, or the loops throw.
    ''' </summary>
    Private Sub Check0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check0.CheckedChanged
        ' Comparing with True matches Checked itself, so ticking again later simply rewrites the
        ' same True values, and a box that is already ticked changes nothing further in either
        ' array.
        If Check0.Checked = True Then
            ' Both loops start at 1, so index 0 keeps whatever value it had. 169 is the highest
            ' CheckList slot the four box handlers below write, which is item 27's single flag.
            For i As Integer = 1 To 169
                CheckList(i) = True
            Next
            For i As Integer = 1 To 100
                ChkEmpList(i) = True
            Next
            ' The caption changes only after both loops finish. Setting Text does not raise
            ' CheckedChanged, so this line cannot re-enter the handler.
            Check0.Text = "مالك"
            ' Checks is called only on ticking and only after both arrays are filled, so it runs
            ' with every slot from 1 upward already True.
            Checks()

        Else
            ' Unticking only changes the caption. Flags set while the box was ticked stay set.
            Check0.Text = "مستثمر"
        End If

    End Sub

    ''' <summary>
    ''' Each of the four box handlers stores its box into the slot of the item currently shown in
    ''' List1. CheckedChanged also fires when code sets Checked. Setting the boxes while List1.Text
    ''' still names the previous item writes into that item's slots.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
        ' Cases are tried in order and compared by text, so duplicate item texts resolve to the
        ' first match. Text matching no item, such as an empty selection, stores nothing. Items
        ' are read only until a case matches, so a list shorter than 35 entries throws only when
        ' the text matches none of the earlier ones.
        Select Case List1.Text
            ' For items 0 to 13, the slot is ten times the item index plus the box number. Item 4
            ' with Check1 gives 41, and the same item with Check3 gives 43.
            Case List1.Items(0)
                CheckList(1) = Check1.Checked
            Case List1.Items(1)
                CheckList(11) = Check1.Checked
            Case List1.Items(2)
                CheckList(21) = Check1.Checked
            Case List1.Items(3)
                CheckList(31) = Check1.Checked
            Case List1.Items(4)
                CheckList(41) = Check1.Checked
            Case List1.Items(5)
                CheckList(51) = Check1.Checked
            Case List1.Items(6)
                CheckList(61) = Check1.Checked
            Case List1.Items(7)
                CheckList(71) = Check1.Checked
            Case List1.Items(8)
                CheckList(81) = Check1.Checked
            Case List1.Items(9)
                CheckList(91) = Check1.Checked
            Case List1.Items(10)
                CheckList(101) = Check1.Checked
            Case List1.Items(11)
                CheckList(111) = Check1.Checked
            Case List1.Items(12)
                CheckList(121) = Check1.Checked
            Case List1.Items(13)
                ' Item 13's block ends at 134, written by Check4, which is why the four-slot
                ' blocks start at 135 rather than 141.
                CheckList(131) = Check1.Checked
            Case List1.Items(14)
                ' From item 14 the blocks shrink to four slots: 135, 139, 143 and 147.
                CheckList(135) = Check1.Checked
            ' Items 14 to 17 use 135, plus four for each item past 14, plus the box number minus
            ' one. Item 15 with Check1 is 139, and with Check4 it is 142.
            Case List1.Items(15)
                CheckList(139) = Check1.Checked
            Case List1.Items(16)
                CheckList(143) = Check1.Checked
            Case List1.Items(17)
                CheckList(147) = Check1.Checked
            Case List1.Items(18)
                ' From item 18 the blocks shrink to two slots, so only Check1 and Check2 are
                ' stored: item 18 uses 151 and 152.
                CheckList(151) = Check1.Checked
            ' Items 18 to 25 use 151 plus two for each item past 18. Item 19 with Check1 is 153,
            ' and Check2 adds one to give 154.
            Case List1.Items(19)
                CheckList(153) = Check1.Checked
            Case List1.Items(20)
                CheckList(155) = Check1.Checked
            Case List1.Items(21)
                CheckList(157) = Check1.Checked
            Case List1.Items(22)
                CheckList(159) = Check1.Checked
            Case List1.Items(23)
                CheckList(161) = Check1.Checked
            Case List1.Items(24)
                CheckList(163) = Check1.Checked
            Case List1.Items(25)
                CheckList(165) = Check1.Checked
            Case List1.Items(26)
                ' Items 26 and 27 have a single flag each, 167 and 169. Check2 has no case for
                ' them.
                CheckList(167) = Check1.Checked
            ' Slot 168, between the two single flags, is written by none of the four box handlers;
            ' only the Check0 loop sets it.
            Case List1.Items(27)
                CheckList(169) = Check1.Checked

            Case List1.Items(28)
                ' Staff sections are stored in ChkEmpList, restarting at index 1.
                ChkEmpList(1) = Check1.Checked
            Case List1.Items(29)
                ' Staff items follow the ten-per-item layout of items 0 to 13, counted from item
                ' 28. Item 29 with Check1 is 11, item 34 is 61, and Check4 on item 34 would be 64.
                ChkEmpList(11) = Check1.Checked
            Case List1.Items(30)
                ChkEmpList(21) = Check1.Checked
            Case List1.Items(31)
                ChkEmpList(31) = Check1.Checked
            Case List1.Items(32)
                ChkEmpList(41) = Check1.Checked
            Case List1.Items(33)
                ChkEmpList(51) = Check1.Checked
            Case List1.Items(34)
                ChkEmpList(61) = Check1.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same lookup as Check1 with each slot one higher, except that items 26 and 27 have
    ''' no case. When either of them is shown, the remaining items are still compared and nothing is
    ''' stored.
    ''' </summary>
    Private Sub Check2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged
        Select Case List1.Text

            Case List1.Items(0)
                CheckList(2) = Check2.Checked
            Case List1.Items(1)
                CheckList(12) = Check2.Checked
            Case List1.Items(2)
                CheckList(22) = Check2.Checked
            Case List1.Items(3)
                CheckList(32) = Check2.Checked
            Case List1.Items(4)
                CheckList(42) = Check2.Checked
            Case List1.Items(5)
                CheckList(52) = Check2.Checked
            Case List1.Items(6)
                CheckList(62) = Check2.Checked
            Case List1.Items(7)
                CheckList(72) = Check2.Checked
            Case List1.Items(8)
                CheckList(82) = Check2.Checked
            Case List1.Items(9)
                CheckList(92) = Check2.Checked
            Case List1.Items(10)
                CheckList(102) = Check2.Checked
            Case List1.Items(11)
                CheckList(112) = Check2.Checked
            Case List1.Items(12)
                CheckList(122) = Check2.Checked
            Case List1.Items(13)
                CheckList(132) = Check2.Checked
            ' Item 14 with Check2 lands at 136, the second of that item's four slots.
            Case List1.Items(14)
                CheckList(136) = Check2.Checked
            Case List1.Items(15)
                CheckList(140) = Check2.Checked
            Case List1.Items(16)
                CheckList(144) = Check2.Checked
            Case List1.Items(17)
                CheckList(148) = Check2.Checked
            ' Item 18's second slot, 152, pairs with Check1's 151. The two-slot blocks end with
            ' item 25 at 165 and 166.
            Case List1.Items(18)
                CheckList(152) = Check2.Checked
            Case List1.Items(19)
                CheckList(154) = Check2.Checked
            Case List1.Items(20)
                CheckList(156) = Check2.Checked
            Case List1.Items(21)
                CheckList(158) = Check2.Checked
            Case List1.Items(22)
                CheckList(160) = Check2.Checked
            Case List1.Items(23)
                CheckList(162) = Check2.Checked
            Case List1.Items(24)
                CheckList(164) = Check2.Checked
            Case List1.Items(25)
                CheckList(166) = Check2.Checked

            ' Because items 26 and 27 are skipped, List1.Items(28) is read right after Items(25).
            ' If the text matches none of items 0 to 25, a list with fewer than 29 entries throws
            ' here.
            Case List1.Items(28)
                ChkEmpList(2) = Check2.Checked
            Case List1.Items(29)
                ChkEmpList(12) = Check2.Checked
            Case List1.Items(30)
                ChkEmpList(22) = Check2.Checked
            Case List1.Items(31)
                ChkEmpList(32) = Check2.Checked
            Case List1.Items(32)
                ChkEmpList(42) = Check2.Checked
            Case List1.Items(33)
                ChkEmpList(52) = Check2.Checked
            Case List1.Items(34)
                ChkEmpList(62) = Check2.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Check3 and Check4 are stored only for items 0 to 17 and the staff sections. For items 18 to
    ''' 27 a change is not recorded.
    ''' </summary>
    Private Sub Check3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check3.CheckedChanged
        ' For items 0 to 17 and the staff items, each slot is one above Check2's. For example,
        ' item 7 with Check3 is 73, and item 16 is 145.
        Select Case List1.Text

            Case List1.Items(0)
                CheckList(3) = Check3.Checked
            Case List1.Items(1)
                CheckList(13) = Check3.Checked
            Case List1.Items(2)
                CheckList(23) = Check3.Checked
            Case List1.Items(3)
                CheckList(33) = Check3.Checked
            Case List1.Items(4)
                CheckList(43) = Check3.Checked
            Case List1.Items(5)
                CheckList(53) = Check3.Checked
            Case List1.Items(6)
                CheckList(63) = Check3.Checked
            Case List1.Items(7)
                CheckList(73) = Check3.Checked
            Case List1.Items(8)
                CheckList(83) = Check3.Checked
            Case List1.Items(9)
                CheckList(93) = Check3.Checked
            Case List1.Items(10)
                CheckList(103) = Check3.Checked
            Case List1.Items(11)
                CheckList(113) = Check3.Checked
            Case List1.Items(12)
                CheckList(123) = Check3.Checked
            Case List1.Items(13)
                CheckList(133) = Check3.Checked
            Case List1.Items(14)
                CheckList(137) = Check3.Checked
            Case List1.Items(15)
                CheckList(141) = Check3.Checked
            Case List1.Items(16)
                CheckList(145) = Check3.Checked
            Case List1.Items(17)
                CheckList(149) = Check3.Checked

            ' Items 18 to 27 have no case, so their text is compared straight against items 28
            ' onward. While one of them is shown, Items(28) to Items(34) must exist or the lookup
            ' throws.
            Case List1.Items(28)
                ChkEmpList(3) = Check3.Checked
            Case List1.Items(29)
                ChkEmpList(13) = Check3.Checked
            Case List1.Items(30)
                ChkEmpList(23) = Check3.Checked
            Case List1.Items(31)
                ChkEmpList(33) = Check3.Checked
            Case List1.Items(32)
                ChkEmpList(43) = Check3.Checked
            Case List1.Items(33)
                ChkEmpList(53) = Check3.Checked
            Case List1.Items(34)
                ChkEmpList(63) = Check3.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Follows Check3 with every slot one higher. Each of items 0 to 13 fills the fourth slot of
    ''' its ten, and each of items 14 to 17 fills the last of its four.
    ''' </summary>
    Private Sub Check4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check4.CheckedChanged
        Select Case List1.Text


            Case List1.Items(0)
                CheckList(4) = Check4.Checked
            Case List1.Items(1)
                CheckList(14) = Check4.Checked
            Case List1.Items(2)
                CheckList(24) = Check4.Checked
            Case List1.Items(3)
                CheckList(34) = Check4.Checked
            Case List1.Items(4)
                CheckList(44) = Check4.Checked
            Case List1.Items(5)
                CheckList(54) = Check4.Checked
            Case List1.Items(6)
                CheckList(64) = Check4.Checked
            Case List1.Items(7)
                CheckList(74) = Check4.Checked
            Case List1.Items(8)
                CheckList(84) = Check4.Checked
            Case List1.Items(9)
                CheckList(94) = Check4.Checked
            Case List1.Items(10)
                CheckList(104) = Check4.Checked
            Case List1.Items(11)
                CheckList(114) = Check4.Checked
            Case List1.Items(12)
                CheckList(124) = Check4.Checked
            Case List1.Items(13)
                CheckList(134) = Check4.Checked
            ' Item 14 with Check4 gives 138, completing the range 135 to 138. Item 17's block ends
            ' at 150, just before the two-slot blocks start at 151.
            Case List1.Items(14)
                CheckList(138) = Check4.Checked
            Case List1.Items(15)
                CheckList(142) = Check4.Checked
            Case List1.Items(16)
                CheckList(146) = Check4.Checked
            Case List1.Items(17)
                CheckList(150) = Check4.Checked

            ' The staff slot for Check4 is ten times the item index minus 28, plus four. Item 28
            ' gives 4, and item 33 gives 54.
            Case List1.Items(28)
                ChkEmpList(4) = Check4.Checked
            Case List1.Items(29)
                ChkEmpList(14) = Check4.Checked
            Case List1.Items(30)
                ChkEmpList(24) = Check4.Checked
            Case List1.Items(31)
                ChkEmpList(34) = Check4.Checked
            Case List1.Items(32)
                ChkEmpList(44) = Check4.Checked
            Case List1.Items(33)
                ChkEmpList(54) = Check4.Checked
            ' 64 is the highest ChkEmpList slot any of the four box handlers writes, while the
            ' Check0 loop fills up to 100.
            Case List1.Items(34)
                ChkEmpList(64) = Check4.Checked
        End Select
    End Sub

End Class
