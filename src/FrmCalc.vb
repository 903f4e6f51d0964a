''' <summary>
''' Shows an on-screen numeric keypad that types into Text1 and closes with OK on Enter or Cancel on
''' Escape. Load builds each button through KeyboardButton, whose Tag holds the SendKeys code that
''' Key_Click forwards to Text1 after moving focus there, and Text1_KeyPress then filters what
''' actually lands. Label1 and Label2 act as toggled percent and minus flags beside the entry.
''' </summary>
Public Class FrmCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the key code chosen by Key_Click and is read only within that handler.
    ''' </summary>
    Dim Key As String
    ''' <summary>
    ''' Top comes before Left in the arguments, and every button shares Key_Click, so Tag must be a
    ''' literal character or a SendKeys code such as {ENTER}.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "")
        Dim Btn As New Button
        Btn.Size = New Size(Width, Height)
        Btn.Location = New Point(Left, Top)
        Btn.BackColor = Color.Black
        Btn.ForeColor = Color.White
        Btn.Cursor = Cursors.Hand
        Btn.Font = New System.Drawing.Font("Tahoma", 12, FontStyle.Bold)
        Btn.TextAlign = ContentAlignment.MiddleCenter
        Btn.Text = Text
        Btn.Tag = Tag
        AddHandler Btn.Click, AddressOf Key_Click
        Me.Controls.Add(Btn)
    End Sub

    ''' <summary>
    ''' Mirrors the Enter, minus and Esc keys of the keypad; here Subtract only toggles Label2 and
    ''' sends nothing to Text1.
    ''' </summary>
    Private Sub FrmCalc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.Subtract And Label2.Text = "" Then
            Label2.Text = "-"
        ElseIf e.KeyCode = Keys.Subtract And Label2.Text = "-" Then
            Label2.Text = ""
        ElseIf e.KeyCode = Keys.Return Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub


    Private Sub FrmCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Columns step 67 pixels (12, 79, 146, 213) and rows 44; wide keys span two columns (130 =
        ' 63 + 67), and Enter's height of 128 covers three rows.
        KeyboardButton(130, 40, 60, 12, "%", "{%}")
        KeyboardButton(130, 40, 60, 146, "-", "{-}")
        KeyboardButton(63, 40, 104, 12, "7", "7")
        KeyboardButton(63, 40, 104, 79, "8", "8")
        KeyboardButton(63, 40, 104, 146, "9", "9")
        KeyboardButton(63, 40, 104, 213, "BkSp", "{BACKSPACE}")
        KeyboardButton(63, 40, 148, 12, "4", "4")
        KeyboardButton(63, 40, 148, 79, "5", "5")
        KeyboardButton(63, 40, 148, 146, "6", "6")
        KeyboardButton(63, 40, 192, 12, "1", "1")
        KeyboardButton(63, 40, 192, 79, "2", "2")
        KeyboardButton(63, 40, 192, 146, "3", "3")
        KeyboardButton(130, 40, 236, 12, "0", "0")
        KeyboardButton(63, 40, 236, 146, ".", ".")
        KeyboardButton(63, 128, 148, 213, "Enter", "{ENTER}")
        ' Starts at None so the dialog reports OK or Cancel only after Enter or Escape.
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    Private Sub Key_Click(ByVal Sender As Button, ByVal e As System.EventArgs)
        Key = Sender.Tag

        If Key = "{ENTER}" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        ElseIf Key = "{BACKSPACE}" Then
            ' Backspace keeps its brace code so SendKeys deletes a character rather than typing
            ' text.
            Key = Sender.Tag
        ElseIf Key = "{%}" And Label1.Text = "" Then
            Label1.Text = "%"
        ElseIf Key = "{%}" And Label1.Text = "%" Then
            Label1.Text = ""

        ElseIf Key = "{-}" And Label2.Text = "" Then
            Label2.Text = "-"
        ElseIf Key = "{-}" And Label2.Text = "-" Then
            Label2.Text = ""
        Else
            ' Digits and the period have the same Text and Tag, so the same character is sent.
            Key = Sender.Text
        End If

        If Key <> "{ENTER}" Then
            ' Focus moves first because SendKeys types into whichever control has focus.
            Text1.Focus()
            SendKeys.Send(Key)
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Admits backspace (8) and digits 48 to 57; Keys.Delete equals 46, which is also the code
        ' of '.', so a period passes while other characters are dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = Keys.Delete Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
