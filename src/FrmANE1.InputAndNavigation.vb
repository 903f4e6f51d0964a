' Handles data entry and record browsing for the account card form. Typing a parent code and a new
' code looks up the parent in ACC_A to set the account level and the window caption. Editing the
' balance sets the Debit/Credit label and a derived amount, and key handlers turn Enter into Tab
' and filter the characters each box accepts. FillDataSetAndView loads account numbers, ordered by
' code, into Id_Number and selects the current NumRec. The Move buttons then step through that
' list, updating the position text, NumRec and the card through Fill_Card, so they rely on the
' list being filled first.
Partial Public Class FrmANE1
    Inherits System.Windows.Forms.Form

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeR.TextChanged, SCode.TextChanged, SName.TextChanged
        On Error Resume Next
        Dim RS As New DataSet
        Dim T As String
        Dim Found As Boolean = False
        Dim Match As Boolean = False
        ' The lookup runs only when both the new code and the parent code are non-empty; otherwise
        ' the level falls back to 1.
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & Replace(CodeR.Text, "'", "''") & "'", "ACC_A", RS)
            ' T is the leading part of the new code, as long as the parent code, so it can be
            ' checked as a prefix.
            T = Mid(SCode.Text, 1, Len(CodeR.Text))
            Found = RS.Tables("ACC_A").Rows.Count > 0
            If Found Then
                ' A match needs the parent row's Code to equal CodeR, its NoName column to read as
                ' true, and SCode to be longer than CodeR and start with it. For example, CodeR
                ' "12" and SCode "1205" pass the length and prefix tests.
                Match = RS.Tables("ACC_A").Rows(0)("Code").ToString = CodeR.Text And RS.Tables("ACC_A").Rows(0)("NoName").ToString And Len(SCode.Text) > Len(CodeR.Text) And T = CodeR.Text
                If Match Then
                    NameR.Text = RS.Tables("ACC_A").Rows(0)("Name").ToString
                    ' The new account sits one level below its parent, so a parent with Mos 2
                    ' gives level 3.
                    Mos = Val(RS.Tables("ACC_A").Rows(0)("Mos").ToString) + 1
                    Me.Text = "Account Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    NameR.Text = ""
                    Mos = 1
                    Me.Text = "Account Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                NameR.Text = ""
                Mos = 1
                Me.Text = "Account Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            ' Clearing the DataSet empties the ACC_A table before the next call fills it again.
            RS.Clear()
        Else
            NameR.Text = ""
            Mos = 1
            Me.Text = "Account Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If

    End Sub
    Private Sub Sol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sol.TextChanged
        On Error Resume Next
        ' A positive balance is labelled Debit and a negative one Credit; zero or non-numeric text
        ' clears the label.
        If Val(Sol.Text) > 0 Then
            NoSol.Text = "Debit"
        Else
            If Val(Sol.Text) < 0 Then
                NoSol.Text = "Credit"
            Else
                NoSol.Text = ""
            End If
        End If
        ' Bak combines the balance with Rased, depending on whether Maden or Daen is larger. For
        ' example, Maden 500, Daen 200, Sol 100 and Rased 30 give Bak 70. When Maden equals Daen
        ' and neither Rased nor Sol is zero, no branch runs and Bak keeps its old value.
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
        ' The three currency lists share one index, so they are assumed to hold the same items in
        ' the same order.
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodeR.KeyDown, SCode.KeyDown, SName.KeyDown, _
        EMail.KeyDown, Phone3.KeyDown, Phone2.KeyDown, Phone1.KeyDown, Web.KeyDown, Addr6.KeyDown, Addr5.KeyDown, Addr4.KeyDown, Addr3.KeyDown, Addr2.KeyDown, Addr1.KeyDown, _
        TSaleE.KeyDown, KindE.KeyDown, Option2.KeyDown, Option1.KeyDown, Fax.KeyDown, SMoney.KeyDown, Sol.KeyDown, Discount.KeyDown, TPayE.KeyDown, Nationality.KeyDown, Identity.KeyDown, NameKhE.KeyDown
        ' Enter moves focus to the next control, as Tab would.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodeR.KeyPress, SCode.KeyPress
        ' Code boxes accept only Backspace (8), the minus sign (45) and the digits 0 to 9.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, EMail.KeyPress, Phone3.KeyPress, Phone2.KeyPress, Phone1.KeyPress, Web.KeyPress, Addr6.KeyPress, Addr5.KeyPress, Addr4.KeyPress, Addr3.KeyPress, Addr2.KeyPress, Addr1.KeyPress, _
         Fax.KeyPress, Nationality.KeyPress, Note.KeyPress, Identity.KeyPress
        ' Single quotes are blocked in text fields because queries here are built by joining
        ' strings together.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub Sol_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Discount.KeyPress, Sol.KeyPress
        ' Amount boxes accept Backspace, the minus sign, the decimal point (46) and digits.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer

        ' A zero NumRec means there is no current record, so the navigation panel is hidden.
        If NumRec Then
            Id_Number.Sorted = False
            ' The query is built once and kept in GSearch(0), with SSP(0) adding any extra filter
            ' before the ordering.
            If GSearch(0) = "" Then GSearch(0) = "SELECT Number FROM ACC_A Where Number > 0" & SSP(0) & " Order By Code"
            Read_To_DataSet(GSearch(0), "ACC_A", DS)
            For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("ACC_A").Rows(i)("Number").ToString)
                ' j holds the list position of the current record; if the number is not found, it
                ' stays 0 and the first entry is selected.
                If NumRec = CDbl(DS.Tables("ACC_A").Rows(i)("Number").ToString) Then j = i
            Next
            DS.Clear()
            Id_Number.SelectedIndex = j
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' The position is shown 1-based, as in "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  " & "Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Setting the index and then reading Id_Number.Text gives the record number to load; with
        ' an empty list, this step has no number to read.
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = CLng(Id_Number.Text)
        Fill_Card(True)
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Previous and Next act only inside the list bounds, so the first or last record is not
        ' reloaded.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' The last entry is at index Count - 1.
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = CLng(Id_Number.Text)
        Fill_Card(True)
    End Sub
End Class
