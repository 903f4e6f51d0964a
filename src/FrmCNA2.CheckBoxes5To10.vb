Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores Check5 for the selected section. Setting Checked from code also raises
    ''' CheckedChanged, so a checkbox refresh writes back into whichever section is selected at that
    ''' moment.
    ''' </summary>
    Private Sub Check5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check5.CheckedChanged
        ' Select Case takes the first Case that matches, so if two items share the same text, the
        ' lower index wins. The cases are tested in order, so List1 must hold at least 35 items,
        ' or Items(28) and later throw when no earlier case matches.
        Select Case List1.Text
            ' List1.Text is compared against each item's text, so the slot chosen depends only on
            ' which string is shown, not on SelectedIndex; for the first thirteen items the slot
            ' is index * 10 + 5, giving CheckList(5) for item 0.
            Case List1.Items(0) : CheckList(5) = Check5.Checked
            Case List1.Items(1) : CheckList(15) = Check5.Checked
            Case List1.Items(2) : CheckList(25) = Check5.Checked
            Case List1.Items(3) : CheckList(35) = Check5.Checked
            Case List1.Items(4) : CheckList(45) = Check5.Checked
            Case List1.Items(5) : CheckList(55) = Check5.Checked
            Case List1.Items(6) : CheckList(65) = Check5.Checked
            Case List1.Items(7) : CheckList(75) = Check5.Checked
            Case List1.Items(8) : CheckList(85) = Check5.Checked
            Case List1.Items(9) : CheckList(95) = Check5.Checked
            Case List1.Items(10) : CheckList(105) = Check5.Checked
            Case List1.Items(11) : CheckList(115) = Check5.Checked
            ' Item 12 is the last CheckList case and gives 12 * 10 + 5 = 125, the highest
            ' CheckList slot this handler writes.
            Case List1.Items(12) : CheckList(125) = Check5.Checked
            ' Items 13 to 27 have no case, so a checkbox change while one of them is selected
            ' stores nothing.
            Case List1.Items(28) : ChkEmpList(5) = Check5.Checked
            ' The ChkEmpList numbering restarts at item 28, so the slot is (index - 28) * 10 + 5;
            ' item 29 gives 1 * 10 + 5 = 15.
            Case List1.Items(29) : ChkEmpList(15) = Check5.Checked
            Case List1.Items(30) : ChkEmpList(25) = Check5.Checked
            Case List1.Items(31) : ChkEmpList(35) = Check5.Checked
            Case List1.Items(32) : ChkEmpList(45) = Check5.Checked
            Case List1.Items(33) : ChkEmpList(55) = Check5.Checked
            ' Item 34 gives (34 - 28) * 10 + 5 = 65, the top ChkEmpList slot for Check5; when
            ' List1.Text matches none of the tested items, no case runs and the box's new state is
            ' not stored anywhere.
            Case List1.Items(34) : ChkEmpList(65) = Check5.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same layout as Check5, with slot = index * 10 + 6. Item 12 writes CheckList(126).
    ''' </summary>
    Private Sub Check6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check6.CheckedChanged
        ' Cases are evaluated top to bottom and evaluation stops at the first match, so a missing
        ' item index throws only when every earlier case has already failed to match.
        Select Case List1.Text
            ' Item 0 writes CheckList(6); every slot here is one above Check5's slot for the same
            ' item, so the two handlers never write the same element.
            Case List1.Items(0) : CheckList(6) = Check6.Checked
            Case List1.Items(1) : CheckList(16) = Check6.Checked
            Case List1.Items(2) : CheckList(26) = Check6.Checked
            Case List1.Items(3) : CheckList(36) = Check6.Checked
            Case List1.Items(4) : CheckList(46) = Check6.Checked
            Case List1.Items(5) : CheckList(56) = Check6.Checked
            Case List1.Items(6) : CheckList(66) = Check6.Checked
            Case List1.Items(7) : CheckList(76) = Check6.Checked
            Case List1.Items(8) : CheckList(86) = Check6.Checked
            Case List1.Items(9) : CheckList(96) = Check6.Checked
            Case List1.Items(10) : CheckList(106) = Check6.Checked
            Case List1.Items(11) : CheckList(116) = Check6.Checked
            Case List1.Items(12) : CheckList(126) = Check6.Checked
            ' Item 28 restarts the count at ChkEmpList(6), since (28 - 28) * 10 + 6 = 6.
            Case List1.Items(28) : ChkEmpList(6) = Check6.Checked
            Case List1.Items(29) : ChkEmpList(16) = Check6.Checked
            Case List1.Items(30) : ChkEmpList(26) = Check6.Checked
            Case List1.Items(31) : ChkEmpList(36) = Check6.Checked
            Case List1.Items(32) : ChkEmpList(46) = Check6.Checked
            Case List1.Items(33) : ChkEmpList(56) = Check6.Checked
            Case List1.Items(34) : ChkEmpList(66) = Check6.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same layout, with slot = index * 10 + 7. Item 34 writes ChkEmpList(67).
    ''' </summary>
    Private Sub Check7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check7.CheckedChanged
        ' Each handler writes just the one Boolean for its own box and reads only List1.Text and
        ' its own Checked value, and no two handlers here share a slot, so the order in which they
        ' fire does not change what is stored.
        Select Case List1.Text
            Case List1.Items(0) : CheckList(7) = Check7.Checked
            Case List1.Items(1) : CheckList(17) = Check7.Checked
            Case List1.Items(2) : CheckList(27) = Check7.Checked
            Case List1.Items(3) : CheckList(37) = Check7.Checked
            Case List1.Items(4) : CheckList(47) = Check7.Checked
            Case List1.Items(5) : CheckList(57) = Check7.Checked
            ' Item 6 gives 6 * 10 + 7 = 67 in CheckList; ChkEmpList(67), written by item 34 below,
            ' is an element of the other list, not a clash.
            Case List1.Items(6) : CheckList(67) = Check7.Checked
            Case List1.Items(7) : CheckList(77) = Check7.Checked
            Case List1.Items(8) : CheckList(87) = Check7.Checked
            Case List1.Items(9) : CheckList(97) = Check7.Checked
            Case List1.Items(10) : CheckList(107) = Check7.Checked
            Case List1.Items(11) : CheckList(117) = Check7.Checked
            Case List1.Items(12) : CheckList(127) = Check7.Checked
            ' Item 28 maps to ChkEmpList(7), one above Check6's ChkEmpList(6) for the same item.
            Case List1.Items(28) : ChkEmpList(7) = Check7.Checked
            Case List1.Items(29) : ChkEmpList(17) = Check7.Checked
            Case List1.Items(30) : ChkEmpList(27) = Check7.Checked
            Case List1.Items(31) : ChkEmpList(37) = Check7.Checked
            Case List1.Items(32) : ChkEmpList(47) = Check7.Checked
            Case List1.Items(33) : ChkEmpList(57) = Check7.Checked
            Case List1.Items(34) : ChkEmpList(67) = Check7.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same layout, with slot = index * 10 + 8. Item 0 writes CheckList(8).
    ''' </summary>
    Private Sub Check8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check8.CheckedChanged
        ' With offset 8, the CheckList slots run 8, 18, and so on up to 128, and the ChkEmpList
        ' slots run 8, 18, and so on up to 68, each ten apart.
        Select Case List1.Text
            Case List1.Items(0) : CheckList(8) = Check8.Checked
            Case List1.Items(1) : CheckList(18) = Check8.Checked
            Case List1.Items(2) : CheckList(28) = Check8.Checked
            Case List1.Items(3) : CheckList(38) = Check8.Checked
            Case List1.Items(4) : CheckList(48) = Check8.Checked
            Case List1.Items(5) : CheckList(58) = Check8.Checked
            Case List1.Items(6) : CheckList(68) = Check8.Checked
            Case List1.Items(7) : CheckList(78) = Check8.Checked
            Case List1.Items(8) : CheckList(88) = Check8.Checked
            Case List1.Items(9) : CheckList(98) = Check8.Checked
            Case List1.Items(10) : CheckList(108) = Check8.Checked
            Case List1.Items(11) : CheckList(118) = Check8.Checked
            ' Item 12 gives 12 * 10 + 8 = 128.
            Case List1.Items(12) : CheckList(128) = Check8.Checked
            ' Item 28 gives (28 - 28) * 10 + 8 = 8, the same number item 0 uses, but in ChkEmpList
            ' rather than CheckList.
            Case List1.Items(28) : ChkEmpList(8) = Check8.Checked
            Case List1.Items(29) : ChkEmpList(18) = Check8.Checked
            Case List1.Items(30) : ChkEmpList(28) = Check8.Checked
            Case List1.Items(31) : ChkEmpList(38) = Check8.Checked
            Case List1.Items(32) : ChkEmpList(48) = Check8.Checked
            Case List1.Items(33) : ChkEmpList(58) = Check8.Checked
            Case List1.Items(34) : ChkEmpList(68) = Check8.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same layout, with slot = index * 10 + 9. Item 29 writes ChkEmpList(19).
    ''' </summary>
    Private Sub Check9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check9.CheckedChanged
        ' The lookup matches the other handlers' case for case, so any change to the Select order
        ' or to the item indexes must be made in all six handlers to keep the slots aligned.
        Select Case List1.Text
            Case List1.Items(0) : CheckList(9) = Check9.Checked
            Case List1.Items(1) : CheckList(19) = Check9.Checked
            Case List1.Items(2) : CheckList(29) = Check9.Checked
            Case List1.Items(3) : CheckList(39) = Check9.Checked
            Case List1.Items(4) : CheckList(49) = Check9.Checked
            Case List1.Items(5) : CheckList(59) = Check9.Checked
            Case List1.Items(6) : CheckList(69) = Check9.Checked
            Case List1.Items(7) : CheckList(79) = Check9.Checked
            Case List1.Items(8) : CheckList(89) = Check9.Checked
            Case List1.Items(9) : CheckList(99) = Check9.Checked
            Case List1.Items(10) : CheckList(109) = Check9.Checked
            Case List1.Items(11) : CheckList(119) = Check9.Checked
            ' Item 12 gives 12 * 10 + 9 = 129, one below Check10's 130 for that item.
            Case List1.Items(12) : CheckList(129) = Check9.Checked
            Case List1.Items(28) : ChkEmpList(9) = Check9.Checked
            Case List1.Items(29) : ChkEmpList(19) = Check9.Checked
            Case List1.Items(30) : ChkEmpList(29) = Check9.Checked
            ' Item 31 gives (31 - 28) * 10 + 9 = 39.
            Case List1.Items(31) : ChkEmpList(39) = Check9.Checked
            Case List1.Items(32) : ChkEmpList(49) = Check9.Checked
            Case List1.Items(33) : ChkEmpList(59) = Check9.Checked
            Case List1.Items(34) : ChkEmpList(69) = Check9.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Check10 takes the last slot of each ten-slot block, so it meets the next section's
    ''' numbering. Item 0 uses CheckList(10), and item 1's block starts at 15.
    ''' </summary>
    Private Sub Check10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check10.CheckedChanged
        ' Offset 10 makes every slot a multiple of ten: item n writes CheckList(n * 10 + 10), so
        ' item 4 gives 50.
        Select Case List1.Text
            Case List1.Items(0) : CheckList(10) = Check10.Checked
            Case List1.Items(1) : CheckList(20) = Check10.Checked
            Case List1.Items(2) : CheckList(30) = Check10.Checked
            Case List1.Items(3) : CheckList(40) = Check10.Checked
            Case List1.Items(4) : CheckList(50) = Check10.Checked
            Case List1.Items(5) : CheckList(60) = Check10.Checked
            Case List1.Items(6) : CheckList(70) = Check10.Checked
            Case List1.Items(7) : CheckList(80) = Check10.Checked
            Case List1.Items(8) : CheckList(90) = Check10.Checked
            Case List1.Items(9) : CheckList(100) = Check10.Checked
            Case List1.Items(10) : CheckList(110) = Check10.Checked
            Case List1.Items(11) : CheckList(120) = Check10.Checked
            ' Item 12 writes CheckList(130), the highest CheckList index used in this file, so
            ' CheckList must have room for index 130 or this assignment fails.
            Case List1.Items(12) : CheckList(130) = Check10.Checked
            ' Item 28 writes ChkEmpList(10), the lowest ChkEmpList slot this handler uses.
            Case List1.Items(28) : ChkEmpList(10) = Check10.Checked
            Case List1.Items(29) : ChkEmpList(20) = Check10.Checked
            Case List1.Items(30) : ChkEmpList(30) = Check10.Checked
            Case List1.Items(31) : ChkEmpList(40) = Check10.Checked
            Case List1.Items(32) : ChkEmpList(50) = Check10.Checked
            Case List1.Items(33) : ChkEmpList(60) = Check10.Checked
            ' Item 34 writes ChkEmpList(70), the highest ChkEmpList index used in this file.
            Case List1.Items(34) : ChkEmpList(70) = Check10.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the checkboxes after the selection has changed. Any CheckedChanged raised by the
    ''' refresh therefore sees the new List1.Text and stores into the new section, not the old one.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' CheckedChanged fires only when a box's value actually changes, so a box that Checks()
        ' leaves in the same state writes nothing, while each box it flips stores its new value in
        ' the newly selected section's slot.
        Checks()
    End Sub
End Class
