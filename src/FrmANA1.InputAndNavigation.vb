' Handles input and record navigation for an account card form. Typing a code looks up the parent
' account row in ACC_A, and the result sets NameR, the shared Mos level and the window title. Key
' handlers filter characters and turn Enter into Tab. FillDataSetAndView loads the ordered record
' numbers into Id_Number and selects the current NumRec. The Move buttons then step through that
' list, update NumRec and call Fill_Card.
Imports MySql.Data.MySqlClient

Partial Public Class FrmANA1
    Inherits System.Windows.Forms.Form

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeR.TextChanged, SCode.TextChanged, SName.TextChanged
        ' With On Error Resume Next, a statement that raises an error is skipped and execution
        ' goes on with the next one.
        On Error Resume Next

        Dim RSearch As New DataSet
        Dim SParCode As String
        Dim Found As Boolean = False
        Dim Match As Boolean = False

        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & CodeR.Text.Replace("'", "''") & "'", "ACC_A", RSearch)

            ' Takes the leading part of SCode that is as long as CodeR, so it can be compared with
            ' CodeR as a prefix.
            SParCode = Mid(SCode.Text, 1, Len(CodeR.Text))

            Found = RSearch.Tables("ACC_A").Rows.Count > 0
            If Found Then

                ' A match needs four things: the row's Code equals CodeR, NoName is true, SCode is
                ' longer than CodeR, and SCode starts with CodeR. For example, CodeR "12" and
                ' SCode "1203" give the prefix "12".
                Match = RSearch.Tables("ACC_A").Rows(0)("Code").ToString = CodeR.Text And CBool(RSearch.Tables("ACC_A").Rows(0)("NoName").ToString) = True And Len(SCode.Text) > Len(CodeR.Text) And SParCode = CodeR.Text
                If Match Then
                    NameR.Text = RSearch.Tables("ACC_A").Rows(0)("Name").ToString
                    ' The new account is one level below its parent, so Mos is the parent's Mos
                    ' plus one.
                    Mos = Val(RSearch.Tables("ACC_A").Rows(0)("Mos").ToString) + 1
                    Me.Text = "بطاقة حساب - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    NameR.Text = ""
                    ' Every path that finds no valid parent resets the level to 1 and clears the
                    ' parent name.
                    Mos = 1
                    Me.Text = "بطاقة حساب - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                NameR.Text = ""
                Mos = 1
                Me.Text = "بطاقة حساب - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If

            RSearch.Clear()
        Else
            NameR.Text = ""
            Mos = 1
            Me.Text = "بطاقة حساب - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    Private Sub Sol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sol.TextChanged
        On Error Resume Next

        ' The sign of Sol picks the side label. Zero or text that is not a number gives an empty
        ' label.
        If Val(Sol.Text) > 0 Then
            NoSol.Text = "مدين"
        ElseIf Val(Sol.Text) < 0 Then
            NoSol.Text = "دائن"
        Else
            NoSol.Text = ""
        End If

        ' The branch is chosen by comparing Maden with Daen and by the sign of Sol. For example,
        ' Sol 100, Maden 50, Daen 20 and Rased 30 take this branch and give Bak = 100 - 30 = 70.
        If Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) > 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
        ElseIf Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) > 0 Then
            Bak.Text = Val(Sol.Text) + Val(Rased.Text)
        ElseIf Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) < 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) + Val(Rased.Text)
        ElseIf Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) < 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
        ElseIf Val(Rased.Text) = 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text))
        ElseIf Val(Sol.Text) = 0 Then
            Bak.Text = 0
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps the two other currency lists on the same index as SMoney.
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, _
                                ByVal e As KeyEventArgs) _
Handles SCode.KeyDown, NameKh.KeyDown, SName.KeyDown, Kind.KeyDown, Option1.KeyDown, _
        Option2.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, _
        TPay.KeyDown, Discount.KeyDown, TSale.KeyDown, Sol.KeyDown, SMoney.KeyDown, Phone1.KeyDown, Phone2.KeyDown, _
        Phone3.KeyDown, Fax.KeyDown, EMail.KeyDown, Web.KeyDown, CodeR.KeyDown, Nationality.KeyDown, Identity.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control in tab order.
            SendKeys.Send("{TAB}")
        End If

    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, _
                               ByVal e As KeyPressEventArgs) _
       Handles SCode.KeyPress, CodeR.KeyPress

        ' Allows only backspace (8), minus (45) and the digits 0 to 9. Every other key is
        ' swallowed.
        Select Case Asc(e.KeyChar)
            Case 8, 45, 48 To 57
                e.Handled = False
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, _
                               ByVal e As KeyPressEventArgs) _
Handles SName.KeyPress, Nationality.KeyPress, Fax.KeyPress, Identity.KeyPress, EMail.KeyPress, _
        Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, Web.KeyPress, _
        Addr1.KeyPress, Addr2.KeyPress, Addr3.KeyPress, Addr4.KeyPress, Addr5.KeyPress, Addr6.KeyPress, Note.KeyPress

        ' Blocks the single quote in free-text fields.
        If CStr(e.KeyChar) = "'" Then
            e.Handled = True
        End If

    End Sub

    Private Sub Sol_KeyPress(ByVal sender As Object, _
                             ByVal e As KeyPressEventArgs) _
 Handles Sol.KeyPress, Discount.KeyPress

        Select Case Asc(e.KeyChar)
            ' Same as the code filter, plus the period (46) so decimal amounts can be typed.
            Case 8, 45, 46, 48 To 57
                e.Handled = False
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub FillDataSetAndView()

        On Error Resume Next
        Dim Entity As Integer
        Dim ID_R As Integer

        ' When there is no current record, the navigation panel is hidden and no list is loaded.
        If NumRec = 0 Then
            FlowLayoutPanel1.Visible = False
            Exit Sub
        End If

        ' Sorting stays off so each item index follows the query's Order By Code order.
        Id_Number.Sorted = False

        ' The default query is built only when GSearch(0) is empty, with the filter in SSP(0)
        ' appended.
        If GSearch(0) = "" Then GSearch(0) = "SELECT Number FROM ACC_A Where Number > 0" & SSP(0) & " Order By Code"

        Read_To_DataSet(GSearch(0), "ACC_A", DS)

        For ID_R = 0 To DS.Tables("ACC_A").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_A").Rows(ID_R)("Number").ToString)
            ' Remembers the index of the current record. If none matches, Entity stays 0 and the
            ' first item is selected.
            If NumRec = DS.Tables("ACC_A").Rows(ID_R)("Number").ToString Then Entity = ID_R
        Next
        DS.Clear()

        Id_Number.SelectedIndex = Entity

    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position. For example, index 2 of 10 items reads "3  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count)
    End Sub


    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0
        ShowPosition()
        ' NumRec must be updated from the newly selected item before Fill_Card runs, because the
        ' card is loaded for that number.
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        ' The bounds checks stop Previous and Next at the ends of the list without wrapping.
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1

            ShowPosition()
            NumRec = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = Id_Number.Text
        Fill_Card(True)
    End Sub

End Class
