Imports System.Data.OleDb
Imports MySql.Data.MySqlClient


Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the permission boxes for the module picked in List1. Each case sets the visibility and
    ''' label of all ten boxes, then ticks them from a fixed block of slots. Items 0 to 27 read from
    ''' CheckList and items 28 to 34 read from ChkEmpList. A module is tied to its slots by its
    ''' position in List1, so reordering or inserting list items changes which slots each module
    ''' reads.
    ''' </summary>
    Private Sub Checks()
        ' Matching is on the item text, not on SelectedIndex. If two items share the same text,
        ' the earlier case always wins, and the later module's slots can never be shown. If the
        ' text matches no item, no case runs, and the boxes keep the labels, visibility and ticks
        ' of the module shown before.
        Select Case List1.Text
            ' Case expressions are evaluated in order until one matches. A text that matches none
            ' of the earlier items reaches every Items.Item call up to index 34, so List1 must
            ' hold at least 35 items. Reading an index past the end throws
            ' ArgumentOutOfRangeException.
            Case List1.Items.Item(0)
                ' Every case sets Visible on all ten boxes, so no box shown for another module
                ' stays visible after a switch.
                Check1.Visible = True
                ' Check2 to Check8 are shown because this module's labels run through box 8, and
                ' each visible box here gets a non-empty label below.
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                ' Check9 and Check10 are hidden for this module, but slots 9 and 10 below still
                ' set their ticks.
                Check9.Visible = False
                ' A hidden box cannot be clicked, so while this module is shown, the ticks set on
                ' Check9 and Check10 below can change only through code, not by the user.
                Check10.Visible = False
                ' The same box position stands for different rights in different modules. View As
                ' Table is box 8 here, box 10 for item 1, box 9 for items 2 to 10 and 12, box 7
                ' for items 11 and 30, and box 8 again for item 28. Keep each case's labels and
                ' slot order paired with each other.
                Check1.Text = "View"
                ' Labels are written after visibility and before any tick, so a CheckedChanged
                ' handler fired by the tick lines below already sees this module's labels and
                ' visibility.
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                ' Reading Balances is in box 6 for items 0, 1 and 28. That makes it CheckList slot
                ' 6, CheckList slot 16 and ChkEmpList slot 6, while in items 2 to 12 box 6 is
                ' Private Record.
                Check6.Text = "Reading Balances"
                ' Private Record is box 7 here but box 6 for items 2 to 12, so it is slot 7 for
                ' item 0 and slot 26 for item 2. Finding a right by one fixed offset across
                ' modules would land on the wrong slot.
                Check7.Text = "Private Record"
                Check8.Text = "View As Table"
                ' Every case writes all ten labels, and hidden boxes get an empty one, so no label
                ' from the previous module is left behind.
                Check9.Text = ""
                ' Check10 is blanked like Check9. Switching here from item 1, whose box 10 reads
                ' View As Table, therefore leaves no stale label.
                Check10.Text = ""
                ' Items 0 to 12 each own ten CheckList slots. Item n ticks box k from slot 10n+k.
                ' For example, item 0 reads 1 to 10, item 5 reads 51 to 60, and item 12 reads 121
                ' to 130. Slot 0 is never read here. Assigning Checked raises CheckedChanged
                ' whenever the value actually changes, so handlers on these boxes also run while a
                ' module is being loaded, not only on user clicks.
                If CheckList(1) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Each tick line writes both outcomes, so a slot that is not True always clears a
                ' box the previous module left ticked. Without the Else branch, ticks would carry
                ' over from one module to the next.
                If CheckList(2) = True Then Check2.Checked = True Else Check2.Checked = False
                ' Checks only reads CheckList and ChkEmpList. No case writes a tick back into
                ' either list, so changes the user makes on the boxes are not stored by this
                ' method.
                If CheckList(3) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(4) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(5) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(6) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(7) = True Then Check7.Checked = True Else Check7.Checked = False
                ' Slot 8 is item 0's View As Table right. Moving this line to another box would
                ' show that right under a different label.
                If CheckList(8) = True Then Check8.Checked = True Else Check8.Checked = False
                ' Slots 9 and 10 belong to item 0 even though no visible label names them, which
                ' is why item 1's block starts at 11 rather than 9.
                If CheckList(9) = True Then Check9.Checked = True Else Check9.Checked = False
                ' With all ten slots assigned, no tick from the previous module survives in any
                ' box once item 0 is shown.
                If CheckList(10) = True Then Check10.Checked = True Else Check10.Checked = False


            ' This module shows all ten boxes. Boxes 7 to 9 carry cost-price, sale-price and
            ' canceled-record rights, kept in slots 17 to 19.
            Case List1.Items.Item(1)
                ' All ten boxes are visible. Item 1 is the only module that pairs this with
                ' Reading Balances in box 6 and View As Table in box 10.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                ' Boxes 1 to 5 carry View, Edit, Add, Delete and Print in every module from item 0
                ' to item 12, so slots 10n+1 to 10n+5 hold those five rights in each of them. For
                ' item 1, Print is slot 15.
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Reading Balances"
                Check7.Text = "Reading Cost Price"
                Check8.Text = "Reading Sale Price"
                Check9.Text = "Canceled Record"
                ' With View As Table in box 10, its right is slot 20 for this module, the last
                ' slot of the block, whereas item 0 keeps it in slot 8.
                Check10.Text = "View As Table"
                ' 11 = 10×1+1. Every slot from 11 to 20 lands in a visible box, so this block has
                ' no hidden rights.
                If CheckList(11) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(12) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(13) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(14) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(15) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(16) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(17) = True Then Check7.Checked = True Else Check7.Checked = False
                ' Box 8, Reading Sale Price, takes slot 18. The same box position means Draft for
                ' items 2 to 10 and 12, and Add VAT for item 11.
                If CheckList(18) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(19) = True Then Check9.Checked = True Else Check9.Checked = False
                If CheckList(20) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Items 2, 3 and 4 show identical labels. Each still reads its own block (21 to 30, 31
            ' to 40 and 41 to 50), so their rights are stored independently.
            Case List1.Items.Item(2)
                ' This layout, ten visible boxes with Confirm and Draft in boxes 7 and 8, is
                ' repeated in items 3 to 10 and 12. Only box 10's label and the slot block change.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                ' Private Record in box 6 is slot 26 for item 2, computed as 10×2+6.
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                ' View As Table sits in box 9, so item 2 keeps that right in slot 29.
                Check9.Text = "View As Table"
                ' Box 10 is Audited for items 2, 3, 4, 8 and 9, Add VAT for items 5, 6, 7 and 10,
                ' and Paid for item 12. Slot 10n+10 holds whichever right the module's label
                ' names.
                Check10.Text = "Audited"
                ' 21 = 10×2+1. Box k of this module maps to slot 20+k, so Confirm is 27 and Draft
                ' is 28.
                If CheckList(21) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(22) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(23) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(24) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(25) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(26) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(27) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(28) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(29) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 30 is item 2's Audited right.
                If CheckList(30) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 3 repeats item 2 line for line except for the slot numbers. A label change
            ' meant for every Audited module must therefore be made in items 2, 3, 4, 8 and 9 one
            ' by one.
            Case List1.Items.Item(3)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Audited"
                ' Item 3 maps box k to slot 30+k. For example, Confirm in box 7 reads slot 37, and
                ' Private Record in box 6 reads slot 36.
                If CheckList(31) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(32) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(33) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(34) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(35) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(36) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(37) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(38) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(39) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 40 is item 3's Audited right.
                If CheckList(40) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 4 is the third Audited module in a row, with the same labels and visibility as
            ' items 2 and 3.
            Case List1.Items.Item(4)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Audited"
                ' Box k maps to slot 40+k here, so Draft in box 8 reads slot 48.
                If CheckList(41) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(42) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(43) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(44) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(45) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(46) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(47) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(48) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(49) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 50 is item 4's Audited right and the last slot before item 5's block, which
                ' begins at 51.
                If CheckList(50) = True Then Check10.Checked = True Else Check10.Checked = False
            ' Items 5, 6 and 7 share this layout with Add VAT in box 10. They read slots 51 to 60,
            ' 61 to 70 and 71 to 80.
            Case List1.Items.Item(5)
                ' The visible set matches items 2 to 4. The only difference is the label of box
                ' 10, set below.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                ' Add VAT takes the box that Audited has in items 2 to 4, 8 and 9, so slot 10n+10
                ' is Add VAT here. For item 5 that is slot 60.
                Check10.Text = "Add VAT"
                ' 51 = 10×5+1, and box k reads slot 50+k.
                If CheckList(51) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(52) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(53) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(54) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(55) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(56) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(57) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(58) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(59) = True Then Check9.Checked = True Else Check9.Checked = False
                If CheckList(60) = True Then Check10.Checked = True Else Check10.Checked = False
            ' Item 6 has the same labels and visibility as items 5, 7 and 10. Only its slot block
            ' differs.
            Case List1.Items.Item(6)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Add VAT"
                ' Box k reads slot 60+k, so View As Table in box 9 is slot 69.
                If CheckList(61) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(62) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(63) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(64) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(65) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(66) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(67) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(68) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(69) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 70 is item 6's Add VAT right.
                If CheckList(70) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 7 closes the run of three Add VAT modules. The Audited label returns at item 8.
            Case List1.Items.Item(7)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Add VAT"
                ' Box k reads slot 70+k, so Print in box 5 is slot 75.
                If CheckList(71) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(72) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(73) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(74) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(75) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(76) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(77) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(78) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(79) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 80 = 10×7+10 is item 7's Add VAT right.
                If CheckList(80) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Items 8 and 9 return to the Audited layout of items 2 to 4, so box 10's label
            ' changes with list position rather than following one unbroken run.
            Case List1.Items.Item(8)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Audited"
                ' Box k reads slot 80+k here, so Private Record is slot 86.
                If CheckList(81) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(82) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(83) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(84) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(85) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(86) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(87) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(88) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(89) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 90 is item 8's Audited right.
                If CheckList(90) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 9 shares item 8's labels and visibility and reads its own block, 91 to 100.
            Case List1.Items.Item(9)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Audited"
                ' Box k maps to slot 90+k, so Delete in box 4 reads slot 94.
                If CheckList(91) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(92) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(93) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(94) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(95) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(96) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(97) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(98) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(99) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 100 = 10×9+10 is item 9's Audited right. From the next module on, the slot
                ' numbers have three digits.
                If CheckList(100) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 10 uses the Add VAT labels of items 5 to 7.
            Case List1.Items.Item(10)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                Check10.Text = "Add VAT"
                ' 101 = 10×10+1. Box k reads slot 100+k, so Confirm is 107.
                If CheckList(101) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(102) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(103) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(104) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(105) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(106) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(107) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(108) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(109) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 110 is item 10's Add VAT right.
                If CheckList(110) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Only eight boxes are shown for this module. View As Table moves to box 7 and Add VAT
            ' moves to box 8.
            Case List1.Items.Item(11)
                ' Item 11 shows boxes 1 to 8 and hides 9 and 10, the same visible set as item 0
                ' but with different labels in boxes 6 to 8.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                ' Boxes 9 and 10 go out of view, so the View As Table and Audited, Add VAT or Paid
                ' boxes shown by items 2 to 10 or 12 disappear when switching here.
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                ' With View As Table in box 7, this module stores that right in slot 117 =
                ' 10×11+7, not in slot 10n+9 as items 2 to 10 and 12 do.
                Check7.Text = "View As Table"
                ' Add VAT in box 8 reads slot 118, whereas items 5, 6, 7 and 10 keep Add VAT in
                ' box 10.
                Check8.Text = "Add VAT"
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 119 and 120 still set the ticks of the hidden boxes 9 and 10.
                If CheckList(111) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Box k reads slot 110+k throughout this block.
                If CheckList(112) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(113) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(114) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(115) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(116) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(117) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(118) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(119) = True Then Check9.Checked = True Else Check9.Checked = False
                If CheckList(120) = True Then Check10.Checked = True Else Check10.Checked = False
            ' Item 12 is the last module with ten slots per module. It reads slots 121 to 130.
            Case List1.Items.Item(12)
                ' Item 12 has the ten-box layout of items 2 to 10, with Paid in box 10.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = True
                Check10.Visible = True
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Private Record"
                Check7.Text = "Confirm"
                Check8.Text = "Draft"
                Check9.Text = "View As Table"
                ' Paid is slot 130 = 10×12+10. No other case shows a Paid label.
                Check10.Text = "Paid"
                ' 121 = 10×12+1. This block ends at 130, and item 13 continues at 131 with no gap.
                If CheckList(121) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(122) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(123) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(124) = True Then Check4.Checked = True Else Check4.Checked = False
                If CheckList(125) = True Then Check5.Checked = True Else Check5.Checked = False
                If CheckList(126) = True Then Check6.Checked = True Else Check6.Checked = False
                If CheckList(127) = True Then Check7.Checked = True Else Check7.Checked = False
                If CheckList(128) = True Then Check8.Checked = True Else Check8.Checked = False
                If CheckList(129) = True Then Check9.Checked = True Else Check9.Checked = False
                If CheckList(130) = True Then Check10.Checked = True Else Check10.Checked = False


            ' From item 13 the stride drops to four slots per module. Item n reads slots
            ' 131+4(n-13) to 134+4(n-13), so item 13 reads 131 to 134 and item 17 reads 147 to
            ' 150.
            Case List1.Items.Item(13)
                ' Items 13 to 17 show only boxes 1 to 4, labelled View, Edit, Add and Delete.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                ' Because boxes 5 to 10 get no tick below, reading Check5.Checked after this
                ' module is shown gives a value set for an earlier module, not a slot of item 13.
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                ' Blanking labels 5 to 10 removes the texts an earlier ten-box module wrote, even
                ' though those boxes are hidden.
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Only Check1 to Check4 get a Checked value here. The hidden Check5 to Check10
                ' keep the ticks left by the previously shown module.
                If CheckList(131) = True Then Check1.Checked = True Else Check1.Checked = False
                ' For item 13, Edit is slot 132 = 131+4×0+1.
                If CheckList(132) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(133) = True Then Check3.Checked = True Else Check3.Checked = False
                ' Slot 134 holds Delete and ends item 13's block.
                If CheckList(134) = True Then Check4.Checked = True Else Check4.Checked = False
            ' Item 14 reads slots 135 to 138 with the same four labels.
            Case List1.Items.Item(14)
                ' Item 14 repeats the four-box layout of item 13.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 135 = 131+4×(14−13). Box k reads slot 134+k.
                If CheckList(135) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(136) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(137) = True Then Check3.Checked = True Else Check3.Checked = False
                ' Delete for item 14 is slot 138.
                If CheckList(138) = True Then Check4.Checked = True Else Check4.Checked = False

            ' Item 15 reads slots 139 to 142.
            Case List1.Items.Item(15)
                ' Item 15 shares this layout with items 13, 14, 16 and 17.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 139 = 131+4×2. Box k reads slot 138+k, so Add is 141.
                If CheckList(139) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(140) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(141) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(142) = True Then Check4.Checked = True Else Check4.Checked = False
            ' Item 16 reads slots 143 to 146.
            Case List1.Items.Item(16)
                ' Item 16 is the fourth four-box module.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 143 = 131+4×3. Box k reads slot 142+k.
                If CheckList(143) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(144) = True Then Check2.Checked = True Else Check2.Checked = False
                ' Add for item 16 is slot 145.
                If CheckList(145) = True Then Check3.Checked = True Else Check3.Checked = False
                If CheckList(146) = True Then Check4.Checked = True Else Check4.Checked = False
            ' Item 17 reads slots 147 to 150, the last four-slot block.
            Case List1.Items.Item(17)
                ' Item 17 is the last CheckList module with the View, Edit, Add and Delete layout.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 147 = 131+4×4. Box k reads slot 146+k.
                If CheckList(147) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(148) = True Then Check2.Checked = True Else Check2.Checked = False
                If CheckList(149) = True Then Check3.Checked = True Else Check3.Checked = False
                ' Slot 150 is item 17's Delete right. Item 18 starts at 151.
                If CheckList(150) = True Then Check4.Checked = True Else Check4.Checked = False
            ' From item 18 the stride drops to two slots per module. Item n reads slots
            ' 151+2(n-18) and 152+2(n-18), so item 18 reads 151 and 152, and item 25 reads 165 and
            ' 166. In these modules box 2 is labelled Print, not Edit, so a slot in box 2 holds a
            ' print right here.
            Case List1.Items.Item(18)
                ' Items 18 to 25 show only boxes 1 and 2.
                Check1.Visible = True
                Check2.Visible = True
                ' From box 3 onward everything is hidden, so the Add and Delete boxes shown by
                ' items 13 to 17 disappear from view when switching to this module.
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                ' Box 1 is View in every case. The first slot of each block is therefore always a
                ' View right: CheckList 1, 11 and so on to 131, 135 and so on, 151, 153 and so on,
                ' then 167 and 169, and ChkEmpList 1, 11 and so on to 61.
                Check1.Text = "View"
                ' Print is in box 2 here but box 5 in items 0 to 12. A module's Print right is
                ' therefore slot 10n+5 for items 0 to 12, but 152+2(n−18) for items 18 to 25.
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Only Check1 and Check2 are assigned a Checked value. Check3 to Check10 keep
                ' their previous ticks while hidden.
                If CheckList(151) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Slot 152 is item 18's Print right.
                If CheckList(152) = True Then Check2.Checked = True Else Check2.Checked = False

            ' Item 19 shares item 18's two-box layout.
            Case List1.Items.Item(19)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 153 = 151+2×1. View is slot 153 and Print is slot 154.
                If CheckList(153) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(154) = True Then Check2.Checked = True Else Check2.Checked = False
            ' Item 20 reads slots 155 and 156.
            Case List1.Items.Item(20)
                ' Item 20 has the same View and Print layout.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 155 = 151+2×2.
                If CheckList(155) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(156) = True Then Check2.Checked = True Else Check2.Checked = False
            ' Item 21 has the same View and Print layout.
            Case List1.Items.Item(21)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 157 = 151+2×3. Print for item 21 is slot 158.
                If CheckList(157) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(158) = True Then Check2.Checked = True Else Check2.Checked = False

            ' Item 22 reads slots 159 and 160.
            Case List1.Items.Item(22)
                ' Item 22 has the same two-box layout again.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 159 = 151+2×4.
                If CheckList(159) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(160) = True Then Check2.Checked = True Else Check2.Checked = False

            ' Item 23 has the two-box layout.
            Case List1.Items.Item(23)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 161 = 151+2×5. Print is slot 162.
                If CheckList(161) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(162) = True Then Check2.Checked = True Else Check2.Checked = False
            ' Item 24 has the two-box layout.
            Case List1.Items.Item(24)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 163 = 151+2×6.
                If CheckList(163) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(164) = True Then Check2.Checked = True Else Check2.Checked = False
            ' Item 25 reads slots 165 and 166, the last two-slot block.
            Case List1.Items.Item(25)
                ' Item 25 is the last two-box module read from CheckList. Item 29 shows the same
                ' two labels but reads ChkEmpList.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' 165 = 151+2×7. Print for item 25 is slot 166.
                If CheckList(165) = True Then Check1.Checked = True Else Check1.Checked = False
                If CheckList(166) = True Then Check2.Checked = True Else Check2.Checked = False
            ' Items 26 and 27 each show a single View box. Item 26 reads slot 167, and item 27
            ' reads slot 169.
            Case List1.Items.Item(26)
                ' Only box 1 is visible for items 26 and 27.
                Check1.Visible = True
                ' Box 2 goes out of view here, so a Print or Edit box shown by the earlier module
                ' vanishes when one of these two modules is picked.
                Check2.Visible = False
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                ' View in box 1 is this module's only right, held in slot 167.
                Check1.Text = "View"
                Check2.Text = ""
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Only Check1 is refreshed. Check2 to Check10 keep their previous ticks.
                If CheckList(167) = True Then Check1.Checked = True Else Check1.Checked = False

            ' Item 27 shows the same single View box as item 26.
            Case List1.Items.Item(27)
                Check1.Visible = True
                Check2.Visible = False
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = ""
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Slot 169 is the highest CheckList index read anywhere in Checks, so CheckList
                ' must have an element at index 169 for this module to load.
                If CheckList(169) = True Then Check1.Checked = True Else Check1.Checked = False
            ' From item 28 onward the ticks come from ChkEmpList instead of CheckList, and its
            ' numbering restarts at 1. A slot number alone does not identify a right without
            ' knowing which of the two lists it belongs to.
            Case List1.Items.Item(28)
                ' Boxes 1 to 6 carry the same labels as item 0. ChkEmpList slots 1 to 6 therefore
                ' match CheckList slots 1 to 6 in meaning, but they are separate values.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                ' Check7 is hidden with an empty label between two visible boxes, yet
                ' ChkEmpList(7) still sets its tick. View As Table stays in box 8 and slot 8.
                Check7.Visible = False
                Check8.Visible = True
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = "Reading Balances"
                Check7.Text = ""
                Check8.Text = "View As Table"
                Check9.Text = ""
                Check10.Text = ""
                ' Items 28 to 34 each own ten ChkEmpList slots. Item n ticks box k from slot
                ' 10(n-28)+k, so item 28 reads 1 to 10, item 30 reads 21 to 30, and item 34 reads
                ' 61 to 70. All ten boxes are assigned here, including hidden ones, unlike the
                ' shorter CheckList blocks above.
                If ChkEmpList(1) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Edit for item 28 is ChkEmpList slot 2 = 10×0+2.
                If ChkEmpList(2) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(3) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(4) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(5) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(6) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(7) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(8) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(9) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slots 9 and 10 are assigned although boxes 9 and 10 are hidden, and they belong
                ' to this block, so item 29 starts at 11.
                If ChkEmpList(10) = True Then Check10.Checked = True Else Check10.Checked = False


            ' Only View and Print are shown for this module.
            Case List1.Items.Item(29)
                ' Item 29 is the only ChkEmpList module with the two-box View and Print layout.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                ' Box 2 is Print here, as in items 18 to 25, so item 29's Print right is
                ' ChkEmpList slot 12.
                Check1.Text = "View"
                Check2.Text = "Print"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' All ten boxes are ticked from slots 11 to 20, including the eight hidden ones.
                ' Items 18 to 25 show the same two boxes but touch only two of them.
                If ChkEmpList(11) = True Then Check1.Checked = True Else Check1.Checked = False
                If ChkEmpList(12) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(13) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(14) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(15) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(16) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(17) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(18) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(19) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 20 closes item 29's block. Item 30 begins at 21.
                If ChkEmpList(20) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Import appears in box 6 for this module. View As Table and Audited sit in boxes 7
            ' and 8, so their slots are 27 and 28.
            Case List1.Items.Item(30)
                ' Item 30 shows boxes 1 to 8 like items 0 and 11, with a third arrangement of the
                ' labels in boxes 6 to 8.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                ' Import is shown by no other case. Its tick is ChkEmpList slot 26 = 10×2+6.
                Check6.Text = "Import"
                Check7.Text = "View As Table"
                Check8.Text = "Audited"
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 29 and 30 set the ticks of the hidden boxes 9 and 10.
                If ChkEmpList(21) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Box k reads slot 20+k for this module, so Edit is slot 22 and Print is slot 25.
                If ChkEmpList(22) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(23) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(24) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(25) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(26) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(27) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(28) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(29) = True Then Check9.Checked = True Else Check9.Checked = False
                If ChkEmpList(30) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Items 31, 32 and 33 share this five-box layout. They read slots 31 to 40, 41 to 50
            ' and 51 to 60.
            Case List1.Items.Item(31)
                ' Item 31 shows only boxes 1 to 5, labelled as boxes 1 to 5 are in items 0 to 12.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 36 to 40 still set the ticks of the hidden boxes 6 to 10.
                If ChkEmpList(31) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Box k reads slot 30+k, so Print in box 5 is slot 35.
                If ChkEmpList(32) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(33) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(34) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(35) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(36) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(37) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(38) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(39) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 40 ends item 31's block, and item 32 starts at 41.
                If ChkEmpList(40) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 32 repeats item 31's five-box layout.
            Case List1.Items.Item(32)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 46 to 50 tick the hidden boxes 6 to 10.
                If ChkEmpList(41) = True Then Check1.Checked = True Else Check1.Checked = False
                ' 41 = 10×(32−28)+1. Delete in box 4 is slot 44.
                If ChkEmpList(42) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(43) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(44) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(45) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(46) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(47) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(48) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(49) = True Then Check9.Checked = True Else Check9.Checked = False
                If ChkEmpList(50) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 33 is the third five-box module.
            Case List1.Items.Item(33)
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = "Print"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 56 to 60 tick the hidden boxes 6 to 10.
                If ChkEmpList(51) = True Then Check1.Checked = True Else Check1.Checked = False
                ' 51 = 10×(33−28)+1. Print is slot 55.
                If ChkEmpList(52) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(53) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(54) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(55) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(56) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(57) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(58) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(59) = True Then Check9.Checked = True Else Check9.Checked = False
                If ChkEmpList(60) = True Then Check10.Checked = True Else Check10.Checked = False

            ' Item 34 is the last case. It shows four boxes and reads slots 61 to 70.
            Case List1.Items.Item(34)
                ' Item 34 shows View, Edit, Add and Delete, the labels of items 13 to 17, but it
                ' reads a ten-slot ChkEmpList block instead of four CheckList slots.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False
                Check1.Text = "View"
                Check2.Text = "Edit"
                Check3.Text = "Add"
                Check4.Text = "Delete"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""
                ' Slots 65 to 70 still set the ticks of the hidden boxes 5 to 10.
                If ChkEmpList(61) = True Then Check1.Checked = True Else Check1.Checked = False
                ' Box k reads slot 60+k, so Delete is slot 64.
                If ChkEmpList(62) = True Then Check2.Checked = True Else Check2.Checked = False
                If ChkEmpList(63) = True Then Check3.Checked = True Else Check3.Checked = False
                If ChkEmpList(64) = True Then Check4.Checked = True Else Check4.Checked = False
                If ChkEmpList(65) = True Then Check5.Checked = True Else Check5.Checked = False
                If ChkEmpList(66) = True Then Check6.Checked = True Else Check6.Checked = False
                If ChkEmpList(67) = True Then Check7.Checked = True Else Check7.Checked = False
                If ChkEmpList(68) = True Then Check8.Checked = True Else Check8.Checked = False
                If ChkEmpList(69) = True Then Check9.Checked = True Else Check9.Checked = False
                ' Slot 70 is the highest ChkEmpList index read in Checks, so ChkEmpList must have
                ' an element at index 70 for this module to load.
                If ChkEmpList(70) = True Then Check10.Checked = True Else Check10.Checked = False

        End Select



    End Sub

End Class
