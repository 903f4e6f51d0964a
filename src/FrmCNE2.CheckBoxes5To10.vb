' Keeps two indexed stores, CheckList and ChkEmpList, in step with check boxes Check5 through
' Check10 for whichever entry of List1 is currently shown. Each box's CheckedChanged handler reads
' List1.Text, finds the list entry whose text it equals, and writes the box's Checked state into
' the slot for that entry and that box. Entries 0 to 12 map to CheckList and entries 28 to 34 map
' to ChkEmpList, each entry owning a block of ten slots, of which these six boxes fill offsets
' five to ten. Entries 13 to 27 map to nothing. A change of selection in List1 hands control to
' Checks, so the current selection is the state that links the boxes to the stores.
Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The slot is the entry's block number times ten plus five. With entry 3 shown, ticking Check5
    ''' sets CheckList(35) to True. With entry 30 shown, it sets ChkEmpList(25), because the
    ''' ChkEmpList block number is the entry index minus 28.
    ''' </summary>
    Private Sub Check5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check5.CheckedChanged
        ' Cases are tested top to bottom by comparing text, so if two entries share the same text
        ' the lower index wins. Each Case reads List1.Items.Item(i) only when it is reached, and
        ' an index past the list's count raises ArgumentOutOfRangeException. The list must
        ' therefore be long enough for every Case tested before a match.
        Select Case Me.List1.Text
            Case Me.List1.Items.Item(0) : CheckList(5) = Me.Check5.Checked
            Case Me.List1.Items.Item(1) : CheckList(15) = Me.Check5.Checked
            Case Me.List1.Items.Item(2) : CheckList(25) = Me.Check5.Checked
            Case Me.List1.Items.Item(3) : CheckList(35) = Me.Check5.Checked
            Case Me.List1.Items.Item(4) : CheckList(45) = Me.Check5.Checked
            Case Me.List1.Items.Item(5) : CheckList(55) = Me.Check5.Checked
            Case Me.List1.Items.Item(6) : CheckList(65) = Me.Check5.Checked
            Case Me.List1.Items.Item(7) : CheckList(75) = Me.Check5.Checked
            Case Me.List1.Items.Item(8) : CheckList(85) = Me.Check5.Checked
            Case Me.List1.Items.Item(9) : CheckList(95) = Me.Check5.Checked
            Case Me.List1.Items.Item(10) : CheckList(105) = Me.Check5.Checked
            Case Me.List1.Items.Item(11) : CheckList(115) = Me.Check5.Checked
            Case Me.List1.Items.Item(12) : CheckList(125) = Me.Check5.Checked
            ' Entries 13 to 27 have no Case, so while one of them is shown a change to Check5 is
            ' dropped and neither store is touched.
            Case Me.List1.Items.Item(28) : ChkEmpList(5) = Me.Check5.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(15) = Me.Check5.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(25) = Me.Check5.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(35) = Me.Check5.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(45) = Me.Check5.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(55) = Me.Check5.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(65) = Me.Check5.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same mapping as Check5 with offset six. Entry 12 gives CheckList(126), and entry 34 gives
    ''' ChkEmpList(66).
    ''' </summary>
    Private Sub Check6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check6.CheckedChanged
        ' CheckedChanged also fires when code sets Checked, not only on a click. Any code that
        ' sets these boxes while an entry is selected writes the new state into that entry's
        ' slots.
        Select Case Me.List1.Text
            Case Me.List1.Items.Item(0) : CheckList(6) = Me.Check6.Checked
            Case Me.List1.Items.Item(1) : CheckList(16) = Me.Check6.Checked
            Case Me.List1.Items.Item(2) : CheckList(26) = Me.Check6.Checked
            Case Me.List1.Items.Item(3) : CheckList(36) = Me.Check6.Checked
            Case Me.List1.Items.Item(4) : CheckList(46) = Me.Check6.Checked
            Case Me.List1.Items.Item(5) : CheckList(56) = Me.Check6.Checked
            Case Me.List1.Items.Item(6) : CheckList(66) = Me.Check6.Checked
            Case Me.List1.Items.Item(7) : CheckList(76) = Me.Check6.Checked
            Case Me.List1.Items.Item(8) : CheckList(86) = Me.Check6.Checked
            Case Me.List1.Items.Item(9) : CheckList(96) = Me.Check6.Checked
            Case Me.List1.Items.Item(10) : CheckList(106) = Me.Check6.Checked
            Case Me.List1.Items.Item(11) : CheckList(116) = Me.Check6.Checked
            Case Me.List1.Items.Item(12) : CheckList(126) = Me.Check6.Checked
            Case Me.List1.Items.Item(28) : ChkEmpList(6) = Me.Check6.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(16) = Me.Check6.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(26) = Me.Check6.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(36) = Me.Check6.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(46) = Me.Check6.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(56) = Me.Check6.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(66) = Me.Check6.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Offset seven. With entry 5 shown, Check7 writes CheckList(57). With entry 31 shown, it
    ''' writes ChkEmpList(37).
    ''' </summary>
    Private Sub Check7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check7.CheckedChanged
        Select Case Me.List1.Text
            Case Me.List1.Items.Item(0) : CheckList(7) = Me.Check7.Checked
            Case Me.List1.Items.Item(1) : CheckList(17) = Me.Check7.Checked
            Case Me.List1.Items.Item(2) : CheckList(27) = Me.Check7.Checked
            Case Me.List1.Items.Item(3) : CheckList(37) = Me.Check7.Checked
            Case Me.List1.Items.Item(4) : CheckList(47) = Me.Check7.Checked
            Case Me.List1.Items.Item(5) : CheckList(57) = Me.Check7.Checked
            Case Me.List1.Items.Item(6) : CheckList(67) = Me.Check7.Checked
            Case Me.List1.Items.Item(7) : CheckList(77) = Me.Check7.Checked
            Case Me.List1.Items.Item(8) : CheckList(87) = Me.Check7.Checked
            Case Me.List1.Items.Item(9) : CheckList(97) = Me.Check7.Checked
            Case Me.List1.Items.Item(10) : CheckList(107) = Me.Check7.Checked
            Case Me.List1.Items.Item(11) : CheckList(117) = Me.Check7.Checked
            Case Me.List1.Items.Item(12) : CheckList(127) = Me.Check7.Checked
            ' Entry 28 is ChkEmpList block 0, so these ChkEmpList slots line up with the CheckList
            ' slots used for entry 0.
            Case Me.List1.Items.Item(28) : ChkEmpList(7) = Me.Check7.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(17) = Me.Check7.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(27) = Me.Check7.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(37) = Me.Check7.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(47) = Me.Check7.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(57) = Me.Check7.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(67) = Me.Check7.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Offset eight. For example, entry 9 gives CheckList(98), and entry 33 gives ChkEmpList(58),
    ''' since 33 minus 28 is 5.
    ''' </summary>
    Private Sub Check8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check8.CheckedChanged
        Select Case Me.List1.Text
            Case Me.List1.Items.Item(0) : CheckList(8) = Me.Check8.Checked
            Case Me.List1.Items.Item(1) : CheckList(18) = Me.Check8.Checked
            Case Me.List1.Items.Item(2) : CheckList(28) = Me.Check8.Checked
            Case Me.List1.Items.Item(3) : CheckList(38) = Me.Check8.Checked
            Case Me.List1.Items.Item(4) : CheckList(48) = Me.Check8.Checked
            Case Me.List1.Items.Item(5) : CheckList(58) = Me.Check8.Checked
            Case Me.List1.Items.Item(6) : CheckList(68) = Me.Check8.Checked
            Case Me.List1.Items.Item(7) : CheckList(78) = Me.Check8.Checked
            Case Me.List1.Items.Item(8) : CheckList(88) = Me.Check8.Checked
            Case Me.List1.Items.Item(9) : CheckList(98) = Me.Check8.Checked
            Case Me.List1.Items.Item(10) : CheckList(108) = Me.Check8.Checked
            Case Me.List1.Items.Item(11) : CheckList(118) = Me.Check8.Checked
            Case Me.List1.Items.Item(12) : CheckList(128) = Me.Check8.Checked
            ' The ChkEmpList cases stop at entry 34, so ChkEmpList uses only blocks 0 to 6 here.
            Case Me.List1.Items.Item(28) : ChkEmpList(8) = Me.Check8.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(18) = Me.Check8.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(28) = Me.Check8.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(38) = Me.Check8.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(48) = Me.Check8.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(58) = Me.Check8.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(68) = Me.Check8.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Offset nine. With entry 11 shown, Check9 writes CheckList(119). With entry 32 shown, it
    ''' writes ChkEmpList(49).
    ''' </summary>
    Private Sub Check9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check9.CheckedChanged
        Select Case Me.List1.Text
            Case Me.List1.Items.Item(0) : CheckList(9) = Me.Check9.Checked
            Case Me.List1.Items.Item(1) : CheckList(19) = Me.Check9.Checked
            Case Me.List1.Items.Item(2) : CheckList(29) = Me.Check9.Checked
            Case Me.List1.Items.Item(3) : CheckList(39) = Me.Check9.Checked
            Case Me.List1.Items.Item(4) : CheckList(49) = Me.Check9.Checked
            Case Me.List1.Items.Item(5) : CheckList(59) = Me.Check9.Checked
            Case Me.List1.Items.Item(6) : CheckList(69) = Me.Check9.Checked
            Case Me.List1.Items.Item(7) : CheckList(79) = Me.Check9.Checked
            Case Me.List1.Items.Item(8) : CheckList(89) = Me.Check9.Checked
            Case Me.List1.Items.Item(9) : CheckList(99) = Me.Check9.Checked
            Case Me.List1.Items.Item(10) : CheckList(109) = Me.Check9.Checked
            Case Me.List1.Items.Item(11) : CheckList(119) = Me.Check9.Checked
            Case Me.List1.Items.Item(12) : CheckList(129) = Me.Check9.Checked
            ' Because only the first matching Case runs, a box change writes exactly one slot or
            ' none.
            Case Me.List1.Items.Item(28) : ChkEmpList(9) = Me.Check9.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(19) = Me.Check9.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(29) = Me.Check9.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(39) = Me.Check9.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(49) = Me.Check9.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(59) = Me.Check9.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(69) = Me.Check9.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Check10 fills the last offset of each block, block times ten plus ten. These are the highest
    ''' indexes the handlers write: CheckList(130) for entry 12 and ChkEmpList(70) for entry 34.
    ''' Both stores must accept those indexes.
    ''' </summary>
    Private Sub Check10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check10.CheckedChanged
        Select Case Me.List1.Text
            ' For entry 0 this writes slot 10, the top of block 0, not the start of block 1, since
            ' blocks here run from offset five to ten.
            Case Me.List1.Items.Item(0) : CheckList(10) = Me.Check10.Checked
            Case Me.List1.Items.Item(1) : CheckList(20) = Me.Check10.Checked
            Case Me.List1.Items.Item(2) : CheckList(30) = Me.Check10.Checked
            Case Me.List1.Items.Item(3) : CheckList(40) = Me.Check10.Checked
            Case Me.List1.Items.Item(4) : CheckList(50) = Me.Check10.Checked
            Case Me.List1.Items.Item(5) : CheckList(60) = Me.Check10.Checked
            Case Me.List1.Items.Item(6) : CheckList(70) = Me.Check10.Checked
            Case Me.List1.Items.Item(7) : CheckList(80) = Me.Check10.Checked
            Case Me.List1.Items.Item(8) : CheckList(90) = Me.Check10.Checked
            Case Me.List1.Items.Item(9) : CheckList(100) = Me.Check10.Checked
            Case Me.List1.Items.Item(10) : CheckList(110) = Me.Check10.Checked
            Case Me.List1.Items.Item(11) : CheckList(120) = Me.Check10.Checked
            Case Me.List1.Items.Item(12) : CheckList(130) = Me.Check10.Checked
            ' Entry 28 shown with Check10 ticked sets ChkEmpList(10), which matches CheckList(10)
            ' for entry 0.
            Case Me.List1.Items.Item(28) : ChkEmpList(10) = Me.Check10.Checked
            Case Me.List1.Items.Item(29) : ChkEmpList(20) = Me.Check10.Checked
            Case Me.List1.Items.Item(30) : ChkEmpList(30) = Me.Check10.Checked
            Case Me.List1.Items.Item(31) : ChkEmpList(40) = Me.Check10.Checked
            Case Me.List1.Items.Item(32) : ChkEmpList(50) = Me.Check10.Checked
            Case Me.List1.Items.Item(33) : ChkEmpList(60) = Me.Check10.Checked
            Case Me.List1.Items.Item(34) : ChkEmpList(70) = Me.Check10.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Runs on every change of List1's selection, including changes made from code, and leaves all
    ''' further work to Checks. Neither store is written here directly.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        Call Checks()
    End Sub
End Class
