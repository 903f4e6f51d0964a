Partial Public Class FrmCNA2
    Inherits Form

    ''' <summary>
    ''' Refreshes the ten permission boxes for the section currently named in List1. Each box gets
    ''' its visibility, its label and its Checked state from a stored slot. Sections 0 to 27 read
    ''' CheckList and sections 28 to 34 read ChkEmpList. Both arrays must already hold the selected
    ''' user's values when this runs, because nothing here loads or saves them.
    ''' </summary>
    Private Sub Checks()
        ' Select Case compares List1.Text with each item in turn and stops at the first match. If
        ' two items had the same text, the later section could never be shown. If the text matches
        ' no item, for example when nothing is selected, no branch runs and the boxes keep the
        ' previous section's labels and states. Evaluation also walks the item indexes in order,
        ' so List1 must hold at least 35 items. Otherwise an unmatched text reaches an index past
        ' the end of Items, which raises an exception.
        Select Case List1.Text

            ' Section 0 shows eight boxes. Its stored values are CheckList slots 1 to 10.
            Case List1.Items(0)

                ' Every case in this Select sets all ten Visible flags and all ten labels, so
                ' visibility and labels never carry over from the section shown before. Only
                ' Checked states can carry over. That happens only in sections 13 to 27, where
                ' some boxes receive no Checked assignment and keep whatever the previous refresh
                ' left in them.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                Check7.Visible = True
                Check8.Visible = True
                ' Check9 and Check10 are hidden for this section, but the code further down still
                ' copies CheckList(9) and CheckList(10) into them.
                Check9.Visible = False
                Check10.Visible = False

                ' The first five labels repeat in the same box positions in most sections. The
                ' labels after them change per section, so a box number does not mean the same
                ' permission across sections.
                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                ' Box 6 has this same label in sections 0, 1 and 28. It reads CheckList(6),
                ' CheckList(16) and ChkEmpList(6) respectively, so the three values are stored
                ' independently even though the box and its text are identical.
                Check6.Text = "قراءة الأرصدة"
                ' In sections 2 to 12 this label sits on box 6 instead of box 7. Section 0 keeps
                ' it in slot 7, while section 2, for example, keeps it in slot 26, which is 10
                ' times 2 plus 6.
                Check7.Text = "الخاصة"
                ' This label moves between box positions from section to section. It is on box 8
                ' here and in section 28, on box 10 in section 1, on box 9 in sections 2 to 10 and
                ' 12, and on box 7 in sections 11 and 30. Its slot follows the box, for example 8
                ' here, 20 in section 1 and 29 in section 2.
                Check8.Text = "بشكل جدول"
                ' Hidden boxes get an empty label, so a label from an earlier section is not left
                ' behind on a box that is no longer used.
                Check9.Text = ""
                Check10.Text = ""

                ' For sections 0 to 12 the slot is 10 times the section index plus the box number.
                ' For example, section 0 box 1 reads slot 1, and section 12 box 10 reads slot 130.
                ' Each assignment that changes Checked raises CheckedChanged, so any handler on
                ' these boxes runs during this refresh.
                If CheckList(1) = True Then
                    ' The If and its Else together copy the stored state in both directions. Slot
                    ' 1 holding True ticks Check1, and any other value clears it, so a tick left
                    ' by the previously shown section never survives on a box that this case
                    ' assigns.
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Any stored value other than True leaves the box cleared.
                If CheckList(2) = True Then
                    ' Boxes are assigned in order from Check1 to Check10. A CheckedChanged handler
                    ' raised by Check2 here sees Check1 already holding slot 1, while Check3 to
                    ' Check10 still hold whatever the previous section left. The handler also
                    ' already sees the new labels and visibility set above, because those
                    ' assignments come first.
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(3) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(4) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(5) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(6) = True Then
                    ' Box 6 reads 10 times 0 plus 6, which is slot 6. The same box carries the
                    ' same label in section 1, where it reads slot 16.
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(7) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(8) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                ' This box is hidden here, yet its state is still taken from CheckList(9), so the
                ' slot keeps a box even when the section has no label for it.
                If CheckList(9) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' The same applies to the hidden Check10 and CheckList(10).
                If CheckList(10) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 1 is the only section showing all ten boxes with the labels used here. Its
            ' slots are 11 to 20.
            Case List1.Items(1)

                ' Check9 and Check10 become visible again here even when section 0 or 11 hid them
                ' just before. This works because the case sets each Visible flag itself instead
                ' of relying on the state left by an earlier refresh.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "قراءة الأرصدة"
                ' Boxes 7 and 8 carry different labels than in section 0, while boxes 1 to 6 keep
                ' the same ones.
                Check7.Text = "قراءة أسعار الشراء"
                ' The labels on boxes 7 and 8 here appear in no other section, so slots 17 and 18
                ' are read only by this case.
                Check8.Text = "قراءة أسعار البيع"
                ' The label on box 9 also appears in no other section. Its state is held in slot
                ' 19, which is 10 times 1 plus 9.
                Check9.Text = "غير متوفرة"
                ' The label section 0 puts on box 8 appears here on box 10. Its stored value
                ' therefore lives in slot 20, not slot 18.
                Check10.Text = "بشكل جدول"
                ' Slot 11 is 10 times 1 plus box 1.
                If CheckList(11) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(12) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(13) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(14) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(15) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(16) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(17) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(18) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(19) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 1 plus 10, which is 20, the last slot of section 1's
                ' block. Section 2 starts at 21, so adjacent blocks touch without sharing a slot.
                If CheckList(20) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 2 uses slots 21 to 30. Sections 2, 3, 4, 8 and 9 give all ten boxes
            ' identical labels, and each reads its own block of ten slots.
            Case List1.Items(2)

                ' Sections 2, 3, 4, 8 and 9 each repeat this same visibility and label code in
                ' full. Each case sets its own copies of the texts, so editing a label in one of
                ' these cases does not change the others.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                ' The label on box 6 here is the one section 0 puts on box 7. In this block it is
                ' held in slot 26, which is 10 times 2 plus 6, rather than in a slot ending in 7.
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                ' This tenth label also sits on box 10 in sections 3, 4, 8 and 9, and on box 8 in
                ' section 30. Its value is CheckList slot 30 here, slots 40, 50, 90 and 100 in
                ' those other CheckList sections, and ChkEmpList(28) in section 30.
                Check10.Text = "المدققة"

                ' For example, box 1 here reads 10 times 2 plus 1, which is slot 21.
                If CheckList(21) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(22) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(23) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(24) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(25) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(26) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(27) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                ' Box 8 reads 10 times 2 plus 8, which is 28. The slot depends only on the section
                ' index and the box position, never on the label the box carries.
                If CheckList(28) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(29) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 2 plus 10, which is 30, closing section 2's block.
                If CheckList(30) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 3 has the same labels as section 2. Its slots are 31 to 40.
            Case List1.Items(3)

                ' Apart from the slot numbers, this case repeats section 2 statement for
                ' statement. A box at a given position therefore reads exactly ten slots higher
                ' here. Box 6, for example, reads 36 here against 26 in section 2, under the same
                ' label.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "المدققة"

                ' Slot 31 is 10 times 3 plus 1.
                If CheckList(31) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(32) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(33) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(34) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(35) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(36) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(37) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(38) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(39) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 3 plus 10, which is 40. That is the slot just before
                ' section 4's first slot, 41.
                If CheckList(40) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 4 has the same labels as section 2. Its slots are 41 to 50.
            Case List1.Items(4)

                ' Same visibility and labels as sections 2 and 3. Only the ten-slot block moves,
                ' to 41 through 50, because the offset is 10 times 4.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "المدققة"

                ' Slot 41 is 10 times 4 plus 1.
                If CheckList(41) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(42) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(43) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(44) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(45) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(46) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(47) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                ' Box 8 reads 10 times 4 plus 8, which is 48.
                If CheckList(48) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(49) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 50, so the block ends exactly where section 5's begins at 51.
                If CheckList(50) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 5 matches section 2 except for the tenth label. Sections 6, 7 and 10 share
            ' this layout. Its slots are 51 to 60.
            Case List1.Items(5)

                ' All ten boxes are shown. This overrides the hidden Check9 and Check10 left by an
                ' eight-box section such as 0, 11 or 30 when one of those was shown just before.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                ' Only this tenth label differs from section 2. The slot it reads, 60, still
                ' follows the ten-per-section rule.
                Check10.Text = "الضريبة"

                ' Slot 51 is 10 times 5 plus 1.
                If CheckList(51) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(52) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(53) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(54) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(55) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(56) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(57) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(58) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(59) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads slot 60 under the tenth label shared by sections 5, 6, 7 and 10. In
                ' section 2 the same box position carries a different label and reads slot 30.
                If CheckList(60) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 6 has the same labels as section 5. Its slots are 61 to 70.
            Case List1.Items(6)

                ' Same layout and labels as section 5, with every box ten slots higher. Box 7, for
                ' example, reads 67 here and 57 in section 5.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "الضريبة"

                ' Slot 61 is 10 times 6 plus 1.
                If CheckList(61) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(62) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(63) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(64) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(65) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(66) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(67) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(68) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(69) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 6 plus 10, which is 70.
                If CheckList(70) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 7 has the same labels as section 5. Its slots are 71 to 80.
            Case List1.Items(7)

                ' Same labels as sections 5, 6 and 10. The block offset is 10 times 7, or 70, so
                ' box n reads 70 plus n.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "الضريبة"

                ' Slot 71 is 10 times 7 plus 1.
                If CheckList(71) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(72) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(73) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(74) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(75) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(76) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(77) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(78) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(79) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 80, the last slot before section 8 begins at 81.
                If CheckList(80) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 8 has the same labels as section 2. Its slots are 81 to 90.
            Case List1.Items(8)

                ' Labels return to section 2's set here, after sections 5 to 7 used the other
                ' tenth label. Switching between these two layouts only replaces the box 10 label,
                ' while boxes 1 to 9 keep identical text.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "المدققة"

                ' Slot 81 is 10 times 8 plus 1.
                If CheckList(81) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(82) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(83) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(84) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(85) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(86) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(87) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(88) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(89) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 8 plus 10, which is 90. It sits under the same tenth label
                ' that box 10 carries in section 2.
                If CheckList(90) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 9 has the same labels as section 2. Its slots are 91 to 100.
            Case List1.Items(9)

                ' Same labels as sections 2 and 8. The offset is 10 times 9, so the block runs
                ' from 91 to 100.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "المدققة"

                ' Slot 91 is 10 times 9 plus 1.
                If CheckList(91) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(92) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(93) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(94) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(95) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(96) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(97) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(98) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(99) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads slot 100, the largest slot in section 9's block. Section 10 begins
                ' at 101.
                If CheckList(100) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 10 has the same labels as section 5. Its slots are 101 to 110.
            Case List1.Items(10)

                ' Same labels as sections 5, 6 and 7. With an offset of 10 times 10, a box at
                ' position n reads 100 plus n.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                Check10.Text = "الضريبة"

                ' Slot 101 is 10 times 10 plus 1.
                If CheckList(101) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(102) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(103) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(104) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(105) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(106) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(107) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(108) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(109) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 10 plus 10, which is 110.
                If CheckList(110) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 11 shows eight boxes but still takes a full block of ten slots, 111 to 120.
            ' This keeps section 12 at 121.
            Case List1.Items(11)

                ' The Visible flags follow section 0's pattern, with eight boxes shown and two
                ' hidden. The labels on boxes 6 to 8 differ from section 0, so equal positions do
                ' not share meaning between the two sections.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                ' This label sits on box 7 here, so its stored value is slot 117. In most other
                ' sections the same label is on box 9.
                Check7.Text = "بشكل جدول"
                ' Box 8 carries the tenth label used in sections 5, 6, 7 and 10. Here its value is
                ' slot 118 rather than a slot ending in 0.
                Check8.Text = "الضريبة"
                Check9.Text = ""
                Check10.Text = ""

                ' Slot 111 is 10 times 11 plus 1.
                If CheckList(111) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(112) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(113) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(114) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(115) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(116) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(117) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(118) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                ' Check9 is hidden, yet it still takes its state from slot 119.
                If CheckList(119) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Check10 is hidden, yet it still takes its state from slot 120.
                If CheckList(120) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 12 is the last block of ten in CheckList, slots 121 to 130. Its tenth label
            ' appears in no other section.
            Case List1.Items(12)

                ' All ten boxes are shown again. After section 11, the hidden Check9 and Check10
                ' reappear here with fresh labels and with states from slots 129 and 130.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "الخاصة"
                Check7.Text = "المرحلة"
                Check8.Text = "غير المرحلة"
                Check9.Text = "بشكل جدول"
                ' This tenth label appears in no other section, so slot 130 is read only by this
                ' case.
                Check10.Text = "المسددة"

                ' Slot 121 is 10 times 12 plus 1.
                If CheckList(121) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(122) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(123) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If CheckList(124) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If CheckList(125) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If CheckList(126) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If CheckList(127) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If CheckList(128) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If CheckList(129) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Slot 130 is the highest slot read with the ten-per-section stride. Section 13
                ' starts immediately after, at 131.
                If CheckList(130) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' From section 13 the stride drops to four slots per section, starting at 131. The
            ' slot is 131 plus 4 times (section minus 13) plus (box minus 1).
            Case List1.Items(13)

                ' Coming from a ten-box section such as 12, Check5 to Check10 keep the states they
                ' got from slots 125 to 130 while they are hidden here. Anything that reads their
                ' Checked values while section 13 is shown gets those earlier values.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                ' Unlike sections 0 to 12, the hidden boxes here get no Checked assignment. Check5
                ' to Check10 keep whatever state the previously shown section gave them, while
                ' their labels are cleared.
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False

                ' Boxes 1 to 4 keep the same four labels, in the same order, in sections 13 to 17.
                ' These four labels also match boxes 1 to 4 of sections 0 to 12.
                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Only the four visible boxes are read, slots 131 to 134. Giving this section a
                ' fifth box would overlap section 14's first slot.
                If CheckList(131) = True Then
                    ' Only Check1 to Check4 can raise CheckedChanged from this case. Boxes 5 to 10
                    ' change only Visible and Text here, and neither of those raises that event.
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(132) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(133) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 131 plus 0 plus 3, which is 134, the last slot of this section.
                If CheckList(134) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

            ' Section 14 uses slots 135 to 138, which is 131 plus 4 times 1.
            Case List1.Items(14)

                ' Same four boxes and labels as section 13. Section index 14 gives an offset of 4
                ' times 1 from the base slot 131.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                ' As in section 13, hidden boxes keep their previous Checked state.
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 131 plus 4 plus 0, which is 135.
                If CheckList(135) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(136) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(137) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 131 plus 4 plus 3, which is 138.
                If CheckList(138) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If
            ' Section 15 uses slots 139 to 142.
            Case List1.Items(15)

                ' Section 15 gives an offset of 4 times 2, which is 8, from the base slot 131.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 131 plus 8 plus 0, which is 139. Box 3 reads 141.
                If CheckList(139) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(140) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(141) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 131 plus 8 plus 3, which is 142.
                If CheckList(142) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If
            ' Section 16 uses slots 143 to 146.
            Case List1.Items(16)

                ' Section 16 gives an offset of 4 times 3, which is 12, from the base slot 131.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 131 plus 12 plus 0, which is 143.
                If CheckList(143) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(144) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(145) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 131 plus 12 plus 3, which is 146.
                If CheckList(146) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If
            ' Section 17 uses slots 147 to 150. It is the last four-slot section, so the next
            ' block starts at 151.
            Case List1.Items(17)

                ' Section 17 gives an offset of 4 times 4, which is 16, from the base slot 131.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 131 plus 16 plus 0, which is 147.
                If CheckList(147) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If CheckList(148) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If CheckList(149) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 131 plus 16 plus 3, which is 150, the final slot of the four-slot
                ' range.
                If CheckList(150) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If
            ' From section 18 each section shows two boxes and takes two slots, starting at 151.
            ' The slot is 151 plus 2 times (section minus 18) plus (box minus 1).
            Case List1.Items(18)

                ' Coming from a four-box section such as 17, Check3 and Check4 keep the states
                ' from slots 149 and 150 while hidden here. Coming from a ten-box section, Check3
                ' to Check10 keep the states from that section's own slots 3 to 10.
                Check1.Visible = True
                Check2.Visible = True
                ' Check3 to Check10 get no Checked assignment, so they keep the state left by the
                ' previous section.
                Check3.Visible = False
                Check4.Visible = False
                Check5.Visible = False
                Check6.Visible = False
                Check7.Visible = False
                Check8.Visible = False
                Check9.Visible = False
                Check10.Visible = False

                ' Box 1 carries a different first label here than the read label used in sections
                ' 0 to 17. Box 2 takes the print label that sat on box 5 elsewhere.
                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 0 plus 0, which is 151.
                If CheckList(151) = True Then
                    ' Only Check1 and Check2 can raise CheckedChanged from this case, because the
                    ' other eight boxes are not assigned.
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 0 plus 1, which is 152.
                If CheckList(152) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 19 uses slots 153 and 154.
            Case List1.Items(19)

                ' Same two labels as section 18. The offset is 2 times 1, so box 1 lands on 153.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 2, which is 153.
                If CheckList(153) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 2 plus 1, which is 154.
                If CheckList(154) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 20 uses slots 155 and 156.
            Case List1.Items(20)

                ' The offset for section 20 is 2 times 2, which is 4, so box 1 lands on 155.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 4, which is 155.
                If CheckList(155) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 4 plus 1, which is 156.
                If CheckList(156) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 21 uses slots 157 and 158. Box 2 reads 151 plus 6 plus 1, which is 158.
            Case List1.Items(21)

                ' The offset for section 21 is 2 times 3, which is 6, so box 1 lands on 157.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 6, which is 157.
                If CheckList(157) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Each two-box section reads an odd slot for box 1 and the even slot after it for
                ' box 2, as here with 157 and 158.
                If CheckList(158) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 22 uses slots 159 and 160.
            Case List1.Items(22)

                ' The offset for section 22 is 2 times 4, which is 8, so box 1 lands on 159.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 8, which is 159.
                If CheckList(159) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 8 plus 1, which is 160.
                If CheckList(160) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 23 uses slots 161 and 162.
            Case List1.Items(23)

                ' The offset for section 23 is 2 times 5, which is 10, so box 1 lands on 161.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 10, which is 161.
                If CheckList(161) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 10 plus 1, which is 162.
                If CheckList(162) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 24 uses slots 163 and 164.
            Case List1.Items(24)

                ' The offset for section 24 is 2 times 6, which is 12, so box 1 lands on 163.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 12, which is 163.
                If CheckList(163) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 12 plus 1, which is 164.
                If CheckList(164) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 25 uses slots 165 and 166. It is the last two-box section in CheckList.
            Case List1.Items(25)

                ' The offset for section 25 is 2 times 7, which is 14, so box 1 lands on 165.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 151 plus 14, which is 165.
                If CheckList(165) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 151 plus 14 plus 1, which is 166, the last slot of the two-slot
                ' range.
                If CheckList(166) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If
            ' Section 26 shows a single box reading slot 167. Check2 to Check10 keep their
            ' previous Checked state.
            Case List1.Items(26)

                ' Moving here from section 25 leaves Check2 hidden but still ticked if slot 166
                ' was True, because this case assigns only Check1.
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

                ' This label is used only by sections 26 and 27, each with a single visible box.
                Check1.Text = "تمكين"
                Check2.Text = ""
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Slot 167 directly follows section 25's last slot, 166.
                If CheckList(167) = True Then
                    ' Only Check1 can raise CheckedChanged from this case.
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If
            ' Section 27 shows a single box. It reads slot 169, and no section in this method
            ' reads slot 168.
            Case List1.Items(27)

                ' Coming from section 26, only Check1 changes state here: it moves from slot 167
                ' to slot 169. Check2 to Check10 keep whatever they held before section 26 was
                ' shown.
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

                Check1.Text = "تمكين"
                Check2.Text = ""
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' The single-box sections read 167 and 169, two slots apart.
                If CheckList(169) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If
            ' From section 28 the states come from ChkEmpList, and numbering restarts at 1 with
            ' ten slots per section. The slot is 10 times (section minus 28) plus the box number.
            Case List1.Items(28)

                ' From here every case assigns all ten Checked states again. No tick carries over
                ' from the CheckList sections into the ChkEmpList sections, or between the
                ' ChkEmpList sections.
                Check1.Visible = True
                Check2.Visible = True
                Check3.Visible = True
                Check4.Visible = True
                Check5.Visible = True
                Check6.Visible = True
                ' Check7 is hidden between visible boxes so that the label on Check8 stays paired
                ' with ChkEmpList(8). Moving that label down to box 7 would pair it with a
                ' different slot.
                Check7.Visible = False
                Check8.Visible = True
                Check9.Visible = False
                Check10.Visible = False

                ' Boxes 1 to 6 and 8 carry the same labels as in section 0 and read the same slot
                ' numbers, 1 to 6 and 8, but from ChkEmpList. CheckList(8) and ChkEmpList(8), for
                ' example, hold separate values under one label, and any code that fills either
                ' array has to use this same numbering.
                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = "قراءة الأرصدة"
                ' Box 7 has no label because it is not used for this section, even though its slot
                ' is still read below.
                Check7.Text = ""
                Check8.Text = "بشكل جدول"
                Check9.Text = ""
                Check10.Text = ""


                ' All ten slots, 1 to 10, are copied into the boxes whether or not the box is
                ' visible.
                If ChkEmpList(1) = True Then
                    ' Hidden boxes can raise CheckedChanged here too, since Check7, Check9 and
                    ' Check10 are assigned while invisible.
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(2) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(3) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(4) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If ChkEmpList(5) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If ChkEmpList(6) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                ' Check7 is hidden, yet it still takes its state from ChkEmpList(7).
                If ChkEmpList(7) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(8) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                ' Check9 and Check10 are hidden, yet they still take ChkEmpList(9) and
                ' ChkEmpList(10).
                If ChkEmpList(9) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Slot 10 ends this section's block. Section 29 starts at ChkEmpList(11).
                If ChkEmpList(10) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 29 shows only two boxes but keeps the ten-slot stride, slots 11 to 20. This
            ' is unlike the two-slot sections in CheckList.
            Case List1.Items(29)

                ' The two labels here match sections 18 to 25. Unlike those CheckList cases, this
                ' case reads ChkEmpList and assigns all ten boxes, so nothing from the previous
                ' section survives on the hidden ones.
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

                Check1.Text = "إظهار"
                Check2.Text = "طباعة"
                Check3.Text = ""
                Check4.Text = ""
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 1 plus 1, which is 11.
                If ChkEmpList(11) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                ' Box 2 reads 10 times 1 plus 2, which is 12. The CheckList sections with the same
                ' two labels put box 2 on even slots such as 152.
                If ChkEmpList(12) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                ' Check3 to Check10 are hidden, yet each still takes its slot, 13 to 20.
                If ChkEmpList(13) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(14) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If ChkEmpList(15) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If ChkEmpList(16) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(17) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(18) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If ChkEmpList(19) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                If ChkEmpList(20) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 30 shows eight boxes and uses slots 21 to 30.
            Case List1.Items(30)

                ' Eight boxes are visible, as in sections 0 and 11, with Check9 and Check10
                ' hidden.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                ' The label on box 6 appears in no other section. The label on box 7 is the one
                ' other sections place elsewhere, so its value is slot 27 here.
                Check6.Text = "إحضار"
                Check7.Text = "بشكل جدول"
                ' Box 8's label is the tenth label of sections 2, 3, 4, 8 and 9, so here its value
                ' is ChkEmpList(28) rather than a slot ending in 0.
                Check8.Text = "المدققة"
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 2 plus 1, which is 21.
                If ChkEmpList(21) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(22) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(23) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(24) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If ChkEmpList(25) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If ChkEmpList(26) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(27) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                ' Box 8 reads 10 times 2 plus 8, which is 28.
                If ChkEmpList(28) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                ' Check9 and Check10 are hidden, yet they still take slots 29 and 30.
                If ChkEmpList(29) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                If ChkEmpList(30) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 31 shows the five common boxes and uses slots 31 to 40.
            Case List1.Items(31)

                ' Only the five labels that open sections 0 to 12 are shown. Boxes 6 to 10 are
                ' hidden but still assigned below.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 3 plus 1, which is 31.
                If ChkEmpList(31) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(32) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(33) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(34) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                ' Box 5 reads 10 times 3 plus 5, which is 35.
                If ChkEmpList(35) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                ' Check6 to Check10 are hidden, yet they still take slots 36 to 40.
                If ChkEmpList(36) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(37) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(38) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If ChkEmpList(39) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 40, the end of section 31's block.
                If ChkEmpList(40) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 32 has the same layout as section 31 and uses slots 41 to 50.
            Case List1.Items(32)

                ' Same layout as section 31 with every slot ten higher, so box 5 reads 45 instead
                ' of 35.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 4 plus 1, which is 41.
                If ChkEmpList(41) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(42) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(43) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(44) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If ChkEmpList(45) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                ' Check6 to Check10 are hidden, yet they still take slots 46 to 50.
                If ChkEmpList(46) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(47) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(48) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If ChkEmpList(49) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 4 plus 10, which is 50.
                If ChkEmpList(50) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If

            ' Section 33 has the same layout as section 31 and uses slots 51 to 60.
            Case List1.Items(33)

                ' Same layout as section 31 with every slot twenty higher. Box 3, for example,
                ' reads 53.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = "طباعة"
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 5 plus 1, which is 51.
                If ChkEmpList(51) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(52) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(53) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                If ChkEmpList(54) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                If ChkEmpList(55) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                ' Check6 to Check10 are hidden, yet they still take slots 56 to 60.
                If ChkEmpList(56) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(57) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(58) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If ChkEmpList(59) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 60, the end of section 33's block.
                If ChkEmpList(60) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If
            ' Section 34 is the last case. It shows four boxes and uses slots 61 to 70. Any List1
            ' item after index 34 matches no case and leaves the boxes unchanged.
            Case List1.Items(34)

                ' Four boxes are shown with the same labels as sections 13 to 17. Unlike those
                ' cases, every box here, shown or hidden, gets a Checked assignment.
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

                Check1.Text = "قراءة"
                Check2.Text = "تعديل"
                Check3.Text = "جديد"
                Check4.Text = "حذف"
                Check5.Text = ""
                Check6.Text = ""
                Check7.Text = ""
                Check8.Text = ""
                Check9.Text = ""
                Check10.Text = ""

                ' Box 1 reads 10 times 6 plus 1, which is 61.
                If ChkEmpList(61) = True Then
                    Check1.Checked = True
                Else
                    Check1.Checked = False
                End If

                If ChkEmpList(62) = True Then
                    Check2.Checked = True
                Else
                    Check2.Checked = False
                End If

                If ChkEmpList(63) = True Then
                    Check3.Checked = True
                Else
                    Check3.Checked = False
                End If

                ' Box 4 reads 10 times 6 plus 4, which is 64. The four-box CheckList sections with
                ' the same labels put box 4 on slots 134, 138, 142, 146 and 150.
                If ChkEmpList(64) = True Then
                    Check4.Checked = True
                Else
                    Check4.Checked = False
                End If

                ' Check5 to Check10 are hidden, yet they still take slots 65 to 70.
                If ChkEmpList(65) = True Then
                    Check5.Checked = True
                Else
                    Check5.Checked = False
                End If

                If ChkEmpList(66) = True Then
                    Check6.Checked = True
                Else
                    Check6.Checked = False
                End If

                If ChkEmpList(67) = True Then
                    Check7.Checked = True
                Else
                    Check7.Checked = False
                End If

                If ChkEmpList(68) = True Then
                    Check8.Checked = True
                Else
                    Check8.Checked = False
                End If

                If ChkEmpList(69) = True Then
                    Check9.Checked = True
                Else
                    Check9.Checked = False
                End If

                ' Box 10 reads 10 times 6 plus 10, which is 70, the highest ChkEmpList slot this
                ' method reads.
                If ChkEmpList(70) = True Then
                    Check10.Checked = True
                Else
                    Check10.Checked = False
                End If


        End Select


    End Sub

End Class
