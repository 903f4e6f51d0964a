''' <summary>
''' Shows the program title, a computer ID and the stored registration ID, and lets the user enter a
''' registration ID. The value "Num" under the current user's registry key named by STitle is
''' compared with Get_Serial(MacAddress). A matching stored value hides the register button. A
''' matching entered ID is saved to the same key, and FrmMain's ToolF2 and MenuF2 are enabled.
''' </summary>
Public NotInheritable Class FrmAbout

    Private Sub FrmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Apply the version information to the labels
        Dim sTempTitle As String
        ' Falls back to the assembly name without its extension when the title is empty.
        If Not My.Application.Info.Title = "" Then sTempTitle = My.Application.Info.Title _
        Else sTempTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)

        Me.Text = String.Format("ABOUT {0}", sTempTitle)
        Me.LabelVersion.Text = "Computer ID : " & MdlConnection.MacAddress
        ' Reads "Num", defaulting to "0" when the value is absent.
        Me.LabelCopyright.Text = "Registration ID : " + My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" + STitle, "Num", "0")


        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" + STitle, "Num", "0") = Get_Serial(MacAddress) Then
            Me.CmdReg.Visible = False
        Else : Me.CmdReg.Visible = True
        End If

    End Sub

    Private Sub CmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReg.Click

        ' The previous gStr pre-fills the prompt. Cancelling returns an empty string, which fails
        ' the comparison below.
        gStr = InputBox("Type The Registration ID ...", STitle, gStr)

        If gStr = Get_Serial(MacAddress) Then
            ' Saving here lets the Load check hide the register button on later openings.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", gStr)

            MessageBox.Show("Registration Succeeded ...", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.LabelCopyright.Text = "Registration ID : " & gStr

            FrmMain.ToolF2.Enabled = True
            FrmMain.MenuF2.Enabled = True

        Else : MsgBox("Incorrect Registration ID !", MsgBoxStyle.Exclamation, STitle)
        End If

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
